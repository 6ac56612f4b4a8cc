' Maps version-3.0 values onto their version-3.2.2 form for the conversion classes. GetEditFlag
' translates edit-flag enum members one to one by name, and ChengeBoolean turns the text flags of
' the old objects into Booleans.
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v4.DataObjectV322

Namespace V30toV322.Common

Public Class CCommon

    ''' <summary>
    ''' EditFlagの返還
    ''' </summary>
    ''' <param name="objEditFlag"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetEditFlag(ByVal objEditFlag As DataObjectV30.Device.Common.CEnumDefine.EEditFlag) As DataObjectV322.Device.Common.CEnumDefine.EEditFlag

        ' Each listed V30 member returns the V322 member of the same name. A value that matches no
        ' case leaves the function returning the enum's default value.
        Select Case objEditFlag
            Case DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Mod
                Return DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Mod
            Case DataObjectV30.Device.Common.CEnumDefine.EEditFlag.DbClear
                Return DataObjectV322.Device.Common.CEnumDefine.EEditFlag.DbClear
            Case DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Del
                Return DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Del
            Case DataObjectV30.Device.Common.CEnumDefine.EEditFlag.FactoryDefault
                Return DataObjectV322.Device.Common.CEnumDefine.EEditFlag.FactoryDefault
            Case DataObjectV30.Device.Common.CEnumDefine.EEditFlag.ModAddDel
                Return DataObjectV322.Device.Common.CEnumDefine.EEditFlag.ModAddDel
            Case DataObjectV30.Device.Common.CEnumDefine.EEditFlag.ModAdd
                Return DataObjectV322.Device.Common.CEnumDefine.EEditFlag.ModAdd
            Case DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Add
                Return DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Add
        End Select

    End Function

    ''' <summary>
    ''' 文字を、バイナリーに変換
    ''' </summary>
    ''' <param name="strParam"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ChengeBoolean(ByVal strParam As String) As Boolean

        ' A Nothing string also compares equal to "" in Visual Basic, so missing text yields False
        ' as well.
        If strParam = "" Then
            Return False
        Else
            ' This is an implicit String-to-Boolean conversion. "True" and "False" in any letter
            ' case convert directly, numeric text converts by a nonzero test, and any other text
            ' throws InvalidCastException.
            Return strParam
        End If

    End Function

End Class

End Namespace
