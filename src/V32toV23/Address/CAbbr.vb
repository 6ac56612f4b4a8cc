' Converts V32 address abbreviations to the V23 model in two hops, first to V30 and then to V23,
' for whole collections, for moves into an existing collection, and for single entries.
#Region " Imports "
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address
#End Region

Namespace V32toV23.Address
    Public Class CAbbr

        Public Shared Function CreateCollection(ByVal sourceList As v3.DataObjectV32.Device.Address.CAbbrCollection) As v2.DataObjectV23.Device.Address.CAbbrCollection
            ' The V30 collection is only an intermediate and is not returned.
            Dim tabbr As v3.DataObjectV30.Device.Address.CAbbrCollection = v4.DataConvertV401.UnityToUnity.V32toV30.Address.CAbbr.CreateCollection(sourceList)
            Return v4.DataConvertV401.UnityToUnity.V30toV23.Address.CAbbr.CreateCollection(tabbr)
        End Function

        Public Shared Function MoveCollection(ByVal sourceList As v3.DataObjectV32.Device.Address.CAbbrCollection, ByRef destList As v2.DataObjectV23.Device.Address.CAbbrCollection, ByVal intStartIndex As Integer) As Integer
            ' The whole sourceList is first turned into a new V30 collection; destList and
            ' intStartIndex apply only to the V30-to-V23 move, whose Integer result is returned as
            ' is.
            Dim tConvert As v3.DataObjectV30.Device.Address.CAbbrCollection = v4.DataConvertV401.UnityToUnity.V32toV30.Address.CAbbr.CreateCollection(sourceList)
            Return v4.DataConvertV401.UnityToUnity.V30toV23.Address.CAbbr.MoveCollection(tConvert, destList, intStartIndex)
        End Function

        Public Overloads Shared Function ConvertItem( _
                ByVal source As v3.DataObjectV32.Device.Address.CAbbr, _
                ByRef dest As v2.DataObjectV23.Device.Address.CAbbr) As v2.DataObjectV23.Device.Address.CAbbr

            ' copy contents
            Dim dataFrom As v3.DataObjectV32.Device.Address.CAbbr = source
            ' Starts as Nothing so the first hop gets no existing V30 target; the caller's dest is
            ' used only at the second hop.
            Dim dataTo As v3.DataObjectV30.Device.Address.CAbbr = Nothing
            dataTo = v4.DataConvertV401.UnityToUnity.V32toV30.Address.CAbbr.ConvertItem(dataFrom, dataTo)
            Return v4.DataConvertV401.UnityToUnity.V30toV23.Address.CAbbr.ConvertItem(dataTo, dest)
        End Function

    End Class
End Namespace
