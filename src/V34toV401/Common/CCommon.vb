' Shared conversion helpers used by the V34-to-V401 converters. GetEditFlag maps each V34
' edit-flag member to the V401 member of the same name. ChengeBoolean turns the text flags of the
' V34 objects into Booleans, treating empty text as False.
Imports DRADEVIO.bt.psa.v4

' --------------------------------------------------------------------------------------------
''' <summary>CCommon</summary>
''' <remarks>V34からV401に共通の型変換クラス</remarks>
' --------------------------------------------------------------------------------------------
Namespace V34toV401.Common
Public Class CCommon
    ' ----------------------------------------------------------------------------------------
    ''' <summary>GetEditFlag</summary>
    ''' <param name="objEditFlag">変換元となる内容のDB上の編集状態</param>
    ''' <returns>変換先となる内容のDB上の編集状態</returns>
    ''' <remarks>内容のDB上の編集状態を外部クラスに公開</remarks>
    Public Shared Function GetEditFlag(ByVal objEditFlag As v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag) As v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag
        ' Declared without an initializer, so an input matching none of the seven cases returns
        ' the V401 enum's default (zero) value rather than raising an error.
        Dim enmEditFlag As v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag
        ' Cases match by member name, not by numeric value, so the mapping holds even if the two
        ' enums number their members differently.
        Select Case objEditFlag
            Case v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Insert
                enmEditFlag = v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Insert
            Case v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.None
                enmEditFlag = v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.None
            Case v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Update
                enmEditFlag = v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Update
            Case v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.MoveInNewSetting
                enmEditFlag = v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.MoveInNewSetting
            Case v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.MoveInCurSetting
                enmEditFlag = v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.MoveInCurSetting
            Case v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.MoveAtNewSetting
                enmEditFlag = v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.MoveAtNewSetting
            Case v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.MoveAtCurSetting
                enmEditFlag = v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.MoveAtCurSetting
        End Select
        Return enmEditFlag
    End Function

    ' ----------------------------------------------------------------------------------------
    ''' <summary>ChengeBoolean</summary>
    ''' <param name="strParam">変換元となる内容</param>
    ''' <returns>変換先となる内容</returns>
    ''' <remarks>内容を変換</remarks>
    Public Shared Function ChengeBoolean(ByVal strParam As String) As Boolean
        Dim blnParam As Boolean
        ' VB's string "=" treats Nothing as equal to "", so both Nothing and empty text give False
        ' here.
        If strParam = "" Then   ' ""の場合
            blnParam = False
        Else
            ' CBool accepts "True" or "False" in any letter case, and numeric text where "0" gives
            ' False and any other number gives True. For example, "1" yields True. Any other text
            ' raises InvalidCastException, which this method does not catch.
            blnParam = CBool(strParam)
        End If
        Return blnParam
    End Function
End Class
End Namespace
