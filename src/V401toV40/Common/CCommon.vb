' Maps a V401 edit flag onto the V40 edit flag of the same name; this import makes the unqualified
' CEnumDefine refer to the V401 enum.
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common

Namespace V401toV40.Common

    Public Class CCommon

        Public Shared Function GetEditFlag(ByVal objEditFlag As CEnumDefine.EEditFlag) As DataObjectV40.Device.Common.CEnumDefine.EEditFlag
            Select Case objEditFlag
                Case CEnumDefine.EEditFlag.Add
                    Return (DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Add)
                Case CEnumDefine.EEditFlag.Nochange
                    Return (DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Nochange)
                Case CEnumDefine.EEditFlag.Update
                    Return (DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Update)
                Case CEnumDefine.EEditFlag.Delete
                    Return (DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Delete)
                Case CEnumDefine.EEditFlag.ClearPassword
                    Return (DataObjectV40.Device.Common.CEnumDefine.EEditFlag.ClearPassword)
                Case CEnumDefine.EEditFlag.All
                    Return (DataObjectV40.Device.Common.CEnumDefine.EEditFlag.All)
                Case CEnumDefine.EEditFlag.None
                    Return (DataObjectV40.Device.Common.CEnumDefine.EEditFlag.None)
            End Select
            ' A value that matches no case falls through to Nothing, which for an enum return type
            ' is its zero value, not a null.
            Return Nothing
        End Function

    End Class
End Namespace
