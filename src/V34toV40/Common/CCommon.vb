' Maps the V34 edit-state enumeration onto the V40 one, so converted objects keep their add,
' modified, delete, password, deleting or loading state.
Namespace V34toV40.Common
    Public Class CCommon
        ''' <summary>
        ''' Each case pairs a V34 member with the V40 member of the same name instead of casting the
        ''' numeric value, so the mapping holds even if the two enums number their members
        ''' differently. For example, V34 Modified returns V40 Modified whatever its underlying
        ''' value is.
        ''' </summary>
        Public Shared Function GetEditFlag(ByVal objEditFlag As DataObjectV34.Device.Common.CEnumDefine.EEditFlag) As DataObjectV40.Device.Common.CEnumDefine.EEditFlag
            Select Case objEditFlag
                Case DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Nothing
                    Return DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Nothing
                Case DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Add
                    Return DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Add
                Case DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Modified
                    Return DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Modified
                Case DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Delete
                    Return DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Delete
                Case DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Password
                    Return DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Password
                Case DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Deleting
                    Return DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Deleting
                Case DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Loading
                    Return DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Loading
                Case Else
            End Select
        End Function

    End Class
End Namespace
