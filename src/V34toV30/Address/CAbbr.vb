' Converts abbreviated address entries from V34 to V30 in two ways. CreateCollection,
' MoveCollection and ConvertItem go through V31, using V34toV31 and then V31toV30. The two Convert
' overloads map V34 to V30 directly. The list overload calls the item overload for each entry and
' collects the results in a new V30 collection.
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device
Imports DRADEVIO.bt.psa.v3.DataObjectV30
Imports V34 = DRADEVIO.bt.psa.v4.DataObjectV34
Imports V30 = DRADEVIO.bt.psa.v3.DataObjectV30


Namespace V34toV30.Address
    Public Class CAbbr

        Public Shared Function CreateCollection(ByVal sourceList As V34.Device.Address.CAbbrCollection) As V30.Device.Address.CAbbrCollection
            CreateCollection = V31toV30.Address.CAbbr.CreateCollection(V34toV31.Address.CAbbr.CreateCollection(sourceList))
        End Function
        Public Shared Function MoveCollection(ByVal sourceList As V34.Device.Address.CAbbrCollection, ByRef destList As V30.Device.Address.CAbbrCollection, ByVal intStartIndex As Integer) As Integer
            MoveCollection = V31toV30.Address.CAbbr.MoveCollection(V34toV31.Address.CAbbr.CreateCollection(sourceList), destList, intStartIndex)
        End Function

        Public Shared Function ConvertItem(ByVal source As V34.Device.Address.CAbbr, ByRef dest As v3.DataObjectV30.Device.Address.CAbbr) As v3.DataObjectV30.Device.Address.CAbbr
            ConvertItem = V31toV30.Address.CAbbr.ConvertItem(V34toV31.Address.CAbbr.ConvertItem(source, Nothing), dest)
        End Function
        Public Shared Function Convert(ByVal sourceList As V34.Device.Address.CAbbrCollection) As V30.Device.Address.CAbbrCollection
            Dim destList As New V30.Device.Address.CAbbrCollection
            ' マシン差分リストの要素をデータベース差分リストへ追加する。
            For Each oItem As V34.Device.Address.CAbbr In sourceList
                ' Entries keep their source order, and an empty source list yields an empty
                ' collection.
                destList.Add(Convert(oItem))
            Next
            Convert = destList
        End Function
        Public Shared Function Convert(ByVal source As V34.Device.Address.CAbbr) As v3.DataObjectV30.Device.Address.CAbbr
            Dim dest = New V30.Device.Address.CAbbr
            ' Defaults are set before the transfer, so any V30 field the transfer leaves untouched
            ' keeps its default.
            dest.SetDefault(True)
            CTransferByReflection.Transfer(inSource:=source, outTarget:=CObj(dest))
            ' EditFlag is assigned after the transfer, so the value mapped by GetEditFlag replaces
            ' whatever the transfer left in that field.
            dest.EditFlag = V34toV30.Common.CCommon.GetEditFlag(source.EditFlag)
            Return dest
        End Function

    End Class
End Namespace
