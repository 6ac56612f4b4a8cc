' Converts abbreviated-address data from the v2 object model to v4.0.1 without mapping any field
' itself. Every method hands the data through the V20toV23, V23toV30 and V30toV401 CAbbr
' converters in that order, so a change in any one step shows up here.
Option Strict On
Option Explicit On
Option Compare Binary
Imports System.Runtime.InteropServices.Marshal
Imports DRADEVIO.bt.psa.v2.DataConvertV23
Imports DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity
Imports DRADEVIO.bt.psa.v2.DataObjectV23
Imports DRADEVIO.bt.psa.v2.DataObject
Imports DRADEVIO.bt.psa.v3.DataObjectV30
Imports DRADEVIO.bt.psa.v4.DataObjectV401
Namespace V20toV401.Address
    Public Class CAbbr
        Public Shared Function CreateCollection(ByVal sourceList As v2.DataObject.Device.Address.CAbbrCollection) As DataObjectV401.Device.Address.CAbbrCollection
            Return V30toV401.Address.CAbbr.CreateCollection(V23toV30.Address.CAbbr.CreateCollection(V20toV23.Address.CAbbr.CreateCollection(sourceList)))
        End Function
        Public Shared Function MoveCollection(ByVal sourceList As v2.DataObject.Device.Address.CAbbrCollection, _
                                                ByRef destList As DataObjectV401.Device.Address.CAbbrCollection, _
                                                ByVal intStartIndex As Integer) As Integer
            Dim sourceList30 As v3.DataObjectV30.Device.Address.CAbbrCollection
            ' The v2 list is first raised to a v3.0 collection, because the final move is done by
            ' the v3.0-to-v4.0.1 converter, which takes a v3.0 source.
            sourceList30 = V23toV30.Address.CAbbr.CreateCollection(V20toV23.Address.CAbbr.CreateCollection(sourceList))
            Return V30toV401.Address.CAbbr.MoveCollection(sourceList30, destList, intStartIndex)
        End Function
        Public Shared Function ConvertItem(ByVal source As v2.DataObject.Device.Address.CAbbr, _
                                            ByRef dest As DataObjectV401.Device.Address.CAbbr) As DataObjectV401.Device.Address.CAbbr
            ' The two intermediate steps get Nothing as their destination, so only the last step
            ' sees the caller's dest.
            Return V30toV401.Address.CAbbr.ConvertItem(V23toV30.Address.CAbbr.ConvertItem(V20toV23.Address.CAbbr.ConvertItem(source, Nothing), Nothing), dest)
        End Function
    End Class
End Namespace
