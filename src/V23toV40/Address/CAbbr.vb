' Converts address abbreviation data from the V2.3 object model to V4.0 by chaining two existing
' converters. Each method first turns its V2.3 input into the V3.0 form with the V23toV30
' converter. It then passes that intermediate result to the matching V30toV40 converter and
' returns what that converter produces. No state is kept between calls, and the V3.0 objects live
' only as locals.
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address

Namespace V23toV40.Address
    Public Class CAbbr

        ''' <summary>
        ''' The whole source list becomes one V3.0 collection before the second converter sees any
        ''' element, so both collections exist at once while the V4.0 one is built.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbrCollection) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbrCollection
            Dim returnCol3 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address.CAbbrCollection = _
                DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Address.CAbbr.CreateCollection(sourceList)
            Dim returnCol4 As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbrCollection = _
                DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Address.CAbbr.CreateCollection(returnCol3)

            Return returnCol4

        End Function

        Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbrCollection, ByRef destList As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbrCollection, _
                            ByVal intStartIndex As Integer) As Integer
            Dim returnCol3 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address.CAbbrCollection = _
                DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Address.CAbbr.CreateCollection(sourceList)
            ' intStartIndex goes only to this second step, together with the complete intermediate
            ' collection. The count it reports is returned unchanged.
            Dim returnCount As Integer = _
                DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Address.CAbbr.MoveCollection(returnCol3, destList, intStartIndex)

            Return returnCount

        End Function

        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbr, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbr) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbr

            Dim retV30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address.CAbbr = Nothing
            ' The first step receives Nothing as its destination, so retV30 is whatever that
            ' converter returns. The caller's dest is offered only to the V3.0-to-V4.0 step.
            Dim retV40 As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbr = Nothing

            'V23 -> V30
            retV30 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Address.CAbbr.ConvertItem(source, Nothing)
            'V30 -> V40
            retV40 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Address.CAbbr.ConvertItem(retV30, dest)

            Return retV40


        End Function
    End Class
End Namespace
