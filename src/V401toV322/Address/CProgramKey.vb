' Converts V401 program key entries to V322 ones, either singly or as a collection in source
' order. Each result starts from the V322 defaults, takes matching members by reflection and then
' gets its edit flag mapped through Common.CCommon.GetEditFlag.
Imports V401 = DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address
Imports V322 = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address

Namespace V401toV322.Address
    Public Class CProgramKey

#Region "IConvert メンバ"

        Public Shared Function Convert(ByVal sourceList As V401.CProgramKeyCollection) As V322.CProgramKeyCollection
            Dim destList As New V322.CProgramKeyCollection
            For Each item As V401.CProgramKey In sourceList
                destList.Add(Convert(item))
            Next
            Return destList
        End Function

        Public Shared Function Convert(ByVal source As V401.CProgramKey) As V322.CProgramKey
            Dim dest As New V322.CProgramKey
            dest.SetDefault(True)
            CTransferByReflection.Transfer(source, CType(dest, Object))
            dest.EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)
            Return dest
        End Function

#End Region

    End Class

End Namespace
