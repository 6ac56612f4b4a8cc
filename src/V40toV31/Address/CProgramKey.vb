' Converts V4 program-key entries, singly or as a whole collection, to V3.1 ones. Defaults are set
' on a new destination, CTransferByReflection.Transfer is given both objects, and the edit flag is
' translated last.
Namespace V40toV31.Address
    Public Class CProgramKey

#Region "Attributes"

#End Region

#Region "Constructor"

#End Region

#Region "Methods"

        Public Shared Function Convert(ByVal sourceList As V4.DataObjectV40.Device.Address.CProgramKeyCollection) As V3.DataObjectV31.Device.Address.CProgramKeyCollection
            Dim ConvertList As New V3.DataObjectV31.Device.Address.CProgramKeyCollection()
            For Each source As V4.DataObjectV40.Device.Address.CProgramKey In sourceList
                ConvertList.Add(Convert(source))
            Next

            Return ConvertList
        End Function

        ''' <summary>
        ''' EditFlag is assigned after Transfer, so the GetEditFlag result is final whatever
        ''' Transfer wrote to that field. The collection overload above converts every entry, in
        ''' source order.
        ''' </summary>
        Public Shared Function Convert(ByVal source As V4.DataObjectV40.Device.Address.CProgramKey) As V3.DataObjectV31.Device.Address.CProgramKey
            Dim dest As New V3.DataObjectV31.Device.Address.CProgramKey()
            dest.SetDefault(True)
            CTransferByReflection.Transfer(source, DirectCast(dest, Object))

            'EditFlagの変換
            dest.EditFlag = V4.DataConvertV401.UnityToUnity.V40toV31.Common.CCommon.GetEditFlag(source.EditFlag)

            Return dest
        End Function

#End Region

    End Class
End Namespace
