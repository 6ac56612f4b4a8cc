' Holds shared helpers used by the v4.0 to v4.01 converters. GetEditFlag maps each v4.0 edit-flag
' value to the v4.01 value of the same name. ChengeBoolean turns the string flags used by v4.0
' into the Booleans used by v4.01. CAuthSetting calls both for every EditFlag and every On/Enable
' field it converts.
Namespace V40toV401.Common
''' <summary>
''' 共通関数
''' </summary>
''' <remarks></remarks>
Public Class CCommon


    ''' <summary>
    ''' EditFlag変換
    ''' </summary>
    ''' <param name="objEditFlag">ソース</param>
    ''' <returns>変換先</returns>
    ''' <remarks>EditFlag[v4.0]をEditFlag[v4.1]へ変換する</remarks>
    Public Shared Function GetEditFlag(ByVal objEditFlag As _
                                           DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common. _
                                           CEnumDefine.EEditFlag) As _
                                                            DRADEVIO.bt.psa.v4. _
                                                            DataObjectV401.Device.Common. _
                                                            CEnumDefine.EEditFlag
        ' 戻り値
        Dim Result As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag

        ' Values are matched member by member by name, not by number, so the two enums may use
        ' different underlying numbers. There are nine cases. A value that matches none of them
        ' leaves Result at the enum's default, the member whose underlying number is zero.
        Select Case objEditFlag
            Case DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.None
                Result = DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.None
            Case DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Unkown
                Result = DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Unkown
            Case DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Add
                Result = DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Add
            Case DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Update
                Result = DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Update
            Case DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.DeviceOnly
                Result = DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.DeviceOnly
            Case DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.DbOnly
                Result = DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.DbOnly
            Case DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.UpdateFailed
                Result = DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.UpdateFailed
            Case DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Origin
                Result = DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Origin
            Case DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Append
                Result = DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Append
        End Select

        '戻り値
        Return Result

    End Function

    ''' <summary>
    ''' 文字列変換
    ''' </summary>
    ''' <param name="strParam">ソース</param>
    ''' <returns>変換先</returns>
    ''' <remarks>文字列[v4.0]をTrueFalse[v4.1]へ変換する</remarks>
    Public Shared Function ChengeBoolean(ByVal strParam As String) As Boolean

        ' VB string comparison treats Nothing as equal to "", so both an empty string and Nothing
        ' return False instead of reaching CBool.
        If strParam = "" Then
            Return False
        End If

        ' CBool accepts "True" or "False" in any letter case, and numeric text where "0" gives
        ' False and "1" gives True. Any other text, such as "yes", throws InvalidCastException out
        ' of the converter.
        Return CBool(strParam)

    End Function

End Class
End Namespace
