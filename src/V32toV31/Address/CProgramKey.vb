' Converts V32 program key entries to V31, one output per input in the same order. Each entry
' starts from SetDefault(True), is filled by CTransferByReflection.Transfer, and then gets its
' edit flag mapped through CCommon.GetEditFlag, which overrides any EditFlag value the transfer
' set.
Namespace V32toV31.Address
    Public Class CProgramKey
        Public Shared Function Convert(ByVal sourceList As v3.DataObjectV32.Device.Address.CProgramKeyCollection) As v3.DataObjectV31.Device.Address.CProgramKeyCollection
            Dim destList As New v3.DataObjectV31.Device.Address.CProgramKeyCollection
            For Each v32 As v3.DataObjectV32.Device.Address.CProgramKey In sourceList
                ' Each item goes through the Convert overload below.
                destList.Add(Convert(v32))
            Next v32
            Return destList
        End Function

        Public Shared Function Convert(ByVal source As v3.DataObjectV32.Device.Address.CProgramKey) As v3.DataObjectV31.Device.Address.CProgramKey
            Dim dest As New v3.DataObjectV31.Device.Address.CProgramKey
            ' Defaults first, so members the transfer leaves unset keep their defaults.
            dest.SetDefault(True)

            Dim objDest As Object = dest
            CTransferByReflection.Transfer(source, objDest)

            dest.EditFlag = v4.DataConvertV401.UnityToUnity.V32toV31.Common.CCommon.GetEditFlag(source.EditFlag)

            Return dest
        End Function
    End Class
End Namespace
