' Converts program key entries, singly or as a collection, from V34 to V30 through V31.
' V34toV31.Address.CProgramKey builds the V31 value, and V31toV30.Address.CProgramKey turns it
' into the returned result.
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address
Imports V34 = DRADEVIO.bt.psa.v4.DataObjectV34
Imports V30 = DRADEVIO.bt.psa.v3.DataObjectV30

Namespace V34toV30.Address
    Public Class CProgramKey
        Public Shared Function Convert(ByVal sourceList As V34.Device.Address.CProgramKeyCollection) As V30.Device.Address.CProgramKeyCollection
            Dim dest As New v3.DataObjectV31.Device.Address.CProgramKeyCollection
            dest = V34toV31.Address.CProgramKey.Convert(sourceList)
            Convert = V31toV30.Address.CProgramKey.Convert(dest)
        End Function


        Public Shared Function Convert(ByVal source As V34.Device.Address.CProgramKey) As V30.Device.Address.CProgramKey
            Dim dest As v3.DataObjectV31.Device.Address.CProgramKey
            ' The V31 object is only a staging value and is not kept after the call returns.
            dest = V34toV31.Address.CProgramKey.Convert(source)
            Convert = V31toV30.Address.CProgramKey.Convert(dest)
        End Function
    End Class
End Namespace
