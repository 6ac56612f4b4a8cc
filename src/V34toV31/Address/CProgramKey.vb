' Converts v34 program-key entries into V31 form one by one, in source order. Each item starts as
' a defaulted V31 object passed to CTransferByReflection.Transfer, and then its EditFlag is mapped
' through Common.CCommon.GetEditFlag.
Imports V31 = DRADEVIO.bt.psa.v3.DataObjectV31.Device.Address
Imports v34 = DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address

Namespace V34toV31.Address
    Public Class CProgramKey

        Public Shared Function Convert(ByVal sourceList As v34.CProgramKeyCollection) As V31.CProgramKeyCollection
            Dim funcRtn As New V31.CProgramKeyCollection()
            Dim itemV34 As v34.CProgramKey

            For Each itemV34 In sourceList
                funcRtn.Add(Convert(itemV34))
            Next

            Convert = funcRtn
        End Function

        Public Shared Function Convert(ByVal source As v34.CProgramKey) As V31.CProgramKey

            Dim objDest As Object
            Dim dest As New V31.CProgramKey()

            ' Defaults are applied first so that properties the transfer leaves untouched keep
            ' them.
            dest.SetDefault(True)
            objDest = dest
            CTransferByReflection.Transfer(source, objDest)
            dest.EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)
            Convert = dest

        End Function
    End Class
End Namespace
