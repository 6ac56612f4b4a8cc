' Converts V2.3 address-abbreviation data to V3.22 in two stages. V23toV40.Address.CAbbr first
' produces V4.0 objects, and V40toV322.Address.CAbbr then turns those into V3.22 ones. Every
' method follows that order, so a change in either stage reaches the V3.22 output.
Imports DRADEVIO.bt.psa.v2
Imports DRADEVIO.bt.psa.v4.DataObjectV322
Imports DRADEVIO.bt.psa.v4.DataObjectV40
Namespace V23toV322.Address
    Public Class CAbbr
        ''' <summary>Convert CAbbrCollection.</summary>
        ''' <param name="sourceList">Source CAbbrCollection.</param>
        ''' <returns>Return destination .</returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection(ByVal sourceList As DataObjectV23.Device.Address.CAbbrCollection) As DataObjectV322.Device.Address.CAbbrCollection

            Dim dest322 As DataObjectV322.Device.Address.CAbbrCollection

            ' The inner call builds a complete V4.0 collection, which is passed whole to the V3.22
            ' step, and the intermediate is not kept.
            dest322 = V40toV322.Address.CAbbr.CreateCollection(V23toV40.Address.CAbbr.CreateCollection(sourceList))

            Return dest322

        End Function

        ''' <summary>Convert CAbbrCollection.</summary>
        ''' <param name="sourceList">Source CAbbrCollection.</param>
        ''' <param name="destList">Destination CAbbrCollection.</param>
        ''' <returns>Return number of source data.</returns>
        ''' <remarks></remarks>
        Public Shared Function MoveCollection(ByVal sourceList As DataObjectV23.Device.Address.CAbbrCollection, ByRef destList As DataObjectV322.Device.Address.CAbbrCollection, ByVal intStartIndex As Integer) As Integer

            Dim source322 As DataObjectV40.Device.Address.CAbbrCollection
            ' The whole source is converted to V4.0 before anything is moved, so the second stage
            ' alone decides how intStartIndex is used and what count comes back.
            source322 = V23toV40.Address.CAbbr.CreateCollection(sourceList)
            MoveCollection = V40toV322.Address.CAbbr.MoveCollection(source322, destList, intStartIndex)

        End Function

        ''' <summary>Convert CAbbr.</summary>
        ''' <param name="Source">Source data.</param>
        ''' <param name="Dest">Destination data.</param>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal Source As DataObjectV23.Device.Address.CAbbr, ByRef Dest As DataObjectV322.Device.Address.CAbbr) As DataObjectV322.Device.Address.CAbbr

            Dim Source322 As DataObjectV40.Device.Address.CAbbr
            ' Dest40 starts as Nothing, so the first stage gets no existing object to fill, and
            ' only the caller's Dest reaches the second stage.
            Dim Dest40 As DataObjectV40.Device.Address.CAbbr = Nothing
            Source322 = V23toV40.Address.CAbbr.ConvertItem(Source, Dest40)
            ConvertItem = V40toV322.Address.CAbbr.ConvertItem(Source322, Dest)

        End Function

    End Class
End Namespace
