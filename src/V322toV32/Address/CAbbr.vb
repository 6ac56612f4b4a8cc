' Converts address-book data (abbreviated entries, group entries and program keys) from V322
' objects to V32 objects. Most methods work in two hops: V322toV40 produces an intermediate V40
' object or collection, and V40toV32 turns that into the V32 result. CAbbr also provides a direct
' Convert path that copies properties by reflection and then maps the edit flag.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV32.Common

Namespace V322toV32.Address
    Public Class CAbbr
        Public Shared Function CreateCollection(ByVal sourceList As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CAbbrCollection) As Global.DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbrCollection
            ' The whole source is first converted to a V40 collection, and that intermediate
            ' collection is the only input to the V32 conversion.
            Dim tempList As Global.DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbrCollection = Nothing
            tempList = V322toV40.Address.CAbbr.CreateCollection(sourceList)
            Return V40toV32.Address.CAbbr.CreateCollection(tempList)
        End Function

        Public Shared Function MoveCollection(ByVal sourceList As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CAbbrCollection, _
                                        ByRef destList As Global.DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbrCollection, _
                                        ByVal intStartIndex As Integer) As Integer
            Dim tempList As Global.DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbrCollection = Nothing
            ' A fresh V40 copy of all source items is built. The overwrite of destList, and the
            ' returned value, come entirely from V40toV32's MoveCollection.
            tempList = V322toV40.Address.CAbbr.CreateCollection(sourceList)
            Return V40toV32.Address.CAbbr.MoveCollection(tempList, destList, intStartIndex)
        End Function

        Public Shared Function ConvertItem(ByVal source As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CAbbr, _
                                           ByRef dest As Global.DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbr _
                                           ) As Global.DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbr
            Dim sourceItem As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CAbbr = source
            ' tempDest starts as Nothing, so a new V40 intermediate is made on each call; dest is
            ' forwarded by reference to the second step.
            Dim tempDest As Global.DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbr = Nothing
            Dim tempObject As Global.DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbr = V322toV40.Address.CAbbr.ConvertItem(sourceItem, tempDest)

            Return V40toV32.Address.CAbbr.ConvertItem(tempObject, dest)
        End Function

        Public Shared Function Convert(ByVal sourceList As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CAbbrCollection) As Global.DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbrCollection
            ' This collection overload skips the V40 route and converts each item through the
            ' single-item Convert below, keeping source order.
            Convert = New Global.DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbrCollection()

            For Each source As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CAbbr In sourceList
                Convert.Add(Convert(source))
            Next source
        End Function

        Public Shared Function Convert(ByVal source As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CAbbr) As Global.DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbr
            Convert = New Global.DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbr
            ' Defaults are applied first, so any property that Transfer does not fill keeps its
            ' default value.
            Convert.SetDefault(True)
            Dim dest As Object = Convert
            CTransferByReflection.Transfer(source, dest)
            ' The flag is assigned after the reflective copy, so the version-mapped value from
            ' CCommon.GetEditFlag is the one that remains.
            Convert.EditFlag = CCommon.GetEditFlag(source.EditFlag)
        End Function
    End Class

    Public Class CGroupAbbr
        Public Shared Function Convert(ByVal sourceList As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CGroupAbbrCollection) As Global.DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CGroupAbbrCollection
            Dim tempList As New Global.DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CGroupAbbrCollection()

            ' Group entries take the same V322→V40→V32 route; the list created on the declaration
            ' line is replaced by this result.
            tempList = V322toV40.Address.CGroupAbbr.Convert(sourceList)
            Return V40toV32.Address.CGroupAbbr.Convert(tempList)
        End Function

        Public Shared Function Convert(ByVal source As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CGroupAbbr) As Global.DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CGroupAbbr
            Dim tempObject As Global.DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CGroupAbbr = V322toV40.Address.CGroupAbbr.Convert(source)
            Return V40toV32.Address.CGroupAbbr.Convert(tempObject)
        End Function
    End Class

    Public Class CProgramKey
        Public Shared Function Convert(ByVal sourceList As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CProgramKeyCollection) As Global.DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CProgramKeyCollection
            Dim tempList As New Global.DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CProgramKeyCollection()

            ' Program keys also go through the V40 intermediate, both as a collection and one item
            ' at a time.
            tempList = V322toV40.Address.CProgramKey.Convert(sourceList)
            Return V40toV32.Address.CProgramKey.Convert(tempList)
        End Function

        Public Shared Function Convert(ByVal source As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CProgramKey) As Global.DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CProgramKey
            Dim tempObject As Global.DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CProgramKey = V322toV40.Address.CProgramKey.Convert(source)
            Return V40toV32.Address.CProgramKey.Convert(tempObject)
        End Function
    End Class
End Namespace
