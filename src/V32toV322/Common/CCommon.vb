' Shared, stateless helpers for moving values from the V32 data model to the V322 one. One maps an
' edit-flag member to the like-named member of the V322 enumeration; the other turns a string into
' a Boolean.
Namespace V32toV322.Common

    Public Class CCommon

        Public Shared Function GetEditFlag(ByVal objEditFlag As v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag) As DataObjectV322.Device.Common.CEnumDefine.EEditFlag
            ' The seven known flags each map by name; with no Case Else, any other value leaves
            ' the function returning the enum's default zero value.
            Select Case objEditFlag
                Case v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Add
                    Return DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Add
                Case v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Edit
                    Return DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Edit
                Case v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Del
                    Return DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Del
                Case v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Read
                    Return DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Read
                Case v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Clear
                    Return DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Clear
                Case v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.ResetAdmin
                    Return DataObjectV322.Device.Common.CEnumDefine.EEditFlag.ResetAdmin
                Case v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.ResetAll
                    Return DataObjectV322.Device.Common.CEnumDefine.EEditFlag.ResetAll
            End Select
        End Function

        Public Shared Function ChengeBoolean(ByVal strParam As String) As Boolean
            ' A Nothing string also equals "" in VB, so null and empty both give False; other text
            ' goes through CType, which accepts True/False or numbers and throws
            ' InvalidCastException otherwise.
            If strParam = "" Then
                ChengeBoolean = False
            Else
                ChengeBoolean = CType(strParam, Boolean)
            End If
        End Function
    End Class
End Namespace
