' Holds shared helpers for the V32-to-V40 converters: one maps an edit flag between the two enum
' versions, the other reads a V32 setting string as a Boolean.
Namespace V32toV40.Common
    Public Class CCommon
        Public Shared Function GetEditFlag(ByVal objEditFlag As v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag) As v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag
            Dim enumEditflag As v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag
            ' Maps by member name, so differing numeric values in the two enums don't matter; a
            ' V32 value not listed here leaves enumEditflag at its default, the V40 enum's zero
            ' value.
            Select Case objEditFlag
                Case v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Update
                    enumEditflag = v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Update
                Case v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.None
                    enumEditflag = v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.None
                Case v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Delete
                    enumEditflag = v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Delete
                Case v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Hide
                    enumEditflag = v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Hide
                Case v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Addition
                    enumEditflag = v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Addition
                Case v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Copy
                    enumEditflag = v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Copy
                Case v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Move
                    enumEditflag = v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Move
            End Select
            Return enumEditflag
        End Function

        ''' <summary>
        ''' 文字列をブール値に変換
        ''' </summary>
        Public Shared Function ChengeBoolean(ByVal strParam As String) As Boolean
            ' In VB a Nothing string also compares equal to "", so null and empty input both give
            ' False.
            If strParam = "" Then
                Return False
            Else
                ' CBool accepts "True" or "False" in any letter case, and numeric text where "0"
                ' is False and any other number is True; any other text throws
                ' InvalidCastException.
                Return CBool(strParam)
            End If
        End Function
    End Class
End Namespace
