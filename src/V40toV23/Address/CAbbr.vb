' Converts address abbreviation data from the V40 layout to V23 in two conversions, V40 to V30 and
' then V30 to V23, with the V30 object or collection existing only as a local. Each method hands
' the first result straight to the second call, so the order cannot change, and any caller
' destination is given only to the second call.
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.Parameter

Namespace V40toV23.Address
    Public Class CAbbr

        ''' <summary>
        ''' Returns a new V23 collection, and the caller supplies no target. The local named
        ''' destList here holds the V30 intermediate, not a caller collection.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As CAbbrCollection) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbrCollection

            '============================================
            'Purpose  :NONE(Class definitions have no thread.)
            '          
            'Parameter:sourceList Namespace DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbrCollection
            '
            'Return   :Namespace DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbrCollection
            '
            'Discript :create CMD_Address/CMD_Abbreviation
            '============================================

            Dim destList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address.CAbbrCollection = V40toV30.Address.CAbbr.CreateCollection(sourceList)

            Return V30toV23.Address.CAbbr.CreateCollection(destList)

        End Function

        ''' <summary>
        ''' Builds a full V30 collection first, then moves its items into the caller's destList
        ''' starting at intStartIndex. It returns the integer from the V30-to-V23 MoveCollection.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As CAbbrCollection, _
            ByRef destList As DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbrCollection, _
            ByVal intStartIndex As Integer) As Integer

            '============================================
            'Purpose  :NONE(Class definitions have no thread.)
            '          
            'Parameter:sourceList Namespace DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbrCollection
            '          destList Namespace DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbrCollection
            '
            'Return   :count INTEGER
            '
            'Discript :copy object to object CMD_Address/CMD_Abbreviation
            '============================================

            Dim tmpList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address.CAbbrCollection = V40toV30.Address.CAbbr.CreateCollection(sourceList)

            Return V30toV23.Address.CAbbr.MoveCollection(tmpList, destList, intStartIndex)

        End Function

        ''' <summary>
        ''' dest is ByRef and passed on as received, with no Nothing check here; the CWeeklyTimer
        ''' item converters, by contrast, create dest first.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbr, _
            ByRef dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbr) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbr

            '============================================
            'Purpose  :NONE(Class definitions have no thread.)
            '          
            'Parameter:source Namespace DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbr
            '          dest Namespace DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbr
            '
            'Return   :Namespace DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbr
            '
            'Discript :CMD_Address/CMD_Abbreviation
            '============================================

            Dim tmpDest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address.CAbbr = Nothing
            ' tmpDest starts as Nothing and is not read afterwards; only the returned V30 object
            ' goes on.
            Dim tmpObj As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address.CAbbr = V40toV30.Address.CAbbr.ConvertItem(source, tmpDest)

            Return V30toV23.Address.CAbbr.ConvertItem(tmpObj, dest)

        End Function

    End Class

End Namespace
