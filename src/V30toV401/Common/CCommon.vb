' Shared helpers used by the V3.0 to V4.01 converters for values whose representation differs
' between the two versions. Edit-flag enums are mapped member by member, and text flags are turned
' into Boolean values.
Option Strict On
Option Explicit On

Imports DRADEVIO.bt.psa.v3


Namespace V30toV401.Common

    Public Class CCommon

        ''' <summary>
        ''' 編集基略の取得
        ''' </summary>
        Public Shared Function GetEditFlag(ByVal objEditFlag As DataObjectV30.Device.Common.CEnumDefine.EEditFlag) As DataObjectV401.Device.Common.CEnumDefine.EEditFlag
            Dim enmEditFlag As DataObjectV401.Device.Common.CEnumDefine.EEditFlag
            ' Members are matched by name rather than by numeric cast, so the result does not
            ' depend on the two enums sharing the same underlying numbers.
            Select Case objEditFlag
                Case DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Add
                    enmEditFlag = DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Add
                Case DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Assign
                    enmEditFlag = DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Assign
                Case DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Delete
                    enmEditFlag = DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Delete
                Case DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Edit
                    enmEditFlag = DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Edit
                Case DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Replace
                    enmEditFlag = DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Replace
                Case DataObjectV30.Device.Common.CEnumDefine.EEditFlag.ReEntry
                    enmEditFlag = DataObjectV401.Device.Common.CEnumDefine.EEditFlag.ReEntry
                Case DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Get
                    enmEditFlag = DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Get
                ' A V3.0 value not listed above falls here and assigns nothing, so the result is
                ' the zero value of the V4.01 enum.
                Case Else

            End Select
            Return enmEditFlag
        End Function

        ''' <summary>
        ''' 文字列をBoolに変換
        ''' </summary>
        ''' <param name="strParam">String型文字列</param>
        ''' <returns>Bool</returns>
        ''' <remarks></remarks>
        Public Shared Function ChengeBoolean(ByVal strParam As String) As Boolean
            ' VB compares Nothing as equal to "", so both Nothing and empty text return False
            ' instead of reaching CBool.
            If strParam = "" Then
                Return False
            End If
            ' CBool accepts "True" or "False" in any letter case and numeric text, where "0" gives
            ' False and "1" gives True. Any other text throws InvalidCastException.
            Return CBool(strParam)
        End Function

    End Class

End Namespace
