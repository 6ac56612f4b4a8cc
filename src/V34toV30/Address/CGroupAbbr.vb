' Converts group abbreviated address entries, one at a time or as a whole collection, from V34 to
' V30 by way of V31. V34toV31 produces the V31 object, and V31toV30 turns it into the returned V30
' object. No state is kept between calls.
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address
Imports V34 = DRADEVIO.bt.psa.v4.DataObjectV34
Imports V30 = DRADEVIO.bt.psa.v3.DataObjectV30

Namespace V34toV30.Address
    Public Class CGroupAbbr
        Public Shared Function Convert(ByVal sourceList As V34.Device.Address.CGroupAbbrCollection) As V30.Device.Address.CGroupAbbrCollection
            Dim dest As New v3.DataObjectV31.Device.Address.CGroupAbbrCollection
            dest = V34toV31.Address.CGroupAbbr.Convert(sourceList)
            Convert = V31toV30.Address.CGroupAbbr.Convert(dest)
        End Function
        Public Shared Function Convert(ByVal source As V34.Device.Address.CGroupAbbr) As V30.Device.Address.CGroupAbbr
            Convert = V31toV30.Address.CGroupAbbr.Convert(V34toV31.Address.CGroupAbbr.Convert(source))
        End Function

    End Class
End Namespace
