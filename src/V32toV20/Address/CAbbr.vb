' Converts shortcut data from V32 to V20 by chaining existing converters, V32 to V30, then V30 to
' V23, then V23 to V20. The first two steps always build intermediate objects. Only the last step,
' in the V23toV20 namespace, touches the caller's destination.
Imports V32 = DRADEVIO.bt.psa.v3.DataObjectV32
Imports V30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports V23 = DRADEVIO.bt.psa.v2.DataObjectV23
Imports V20 = DRADEVIO.bt.psa.v2.DataObject
Imports V23toV20 = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20

Namespace V32toV20.Address
''' <summary>ショートカットのデータ変換クラス</summary>
Public Class CAbbr

#Region " Public Method "

    ''' <summary>
    ''' SourceのCAbbrCollectionをDestのCAbbrCollectionに変換する
    ''' </summary>
    ''' <param name="sourceList">変換元CAbbrCollection</param>
    ''' <returns>変換先CAbbrCollection</returns>
    ''' <remarks>変換元→変換先</remarks>
    Public Shared Function CreateCollection( _
        ByVal sourceList As V32.Device.Address.CAbbrCollection _
    ) As V20.Device.Address.CAbbrCollection

        Dim v23CAbbrCollection As V23.Device.Address.CAbbrCollection
        Dim v20CAbbrCollection As V20.Device.Address.CAbbrCollection

        ' The inner V32toV30 call runs first, and its result feeds V30toV23. Both steps produce
        ' new collections.
        v23CAbbrCollection = V30toV23.Address.CAbbr.CreateCollection( _
            V32toV30.Address.CAbbr.CreateCollection(sourceList))
        v20CAbbrCollection = V23toV20.Address.CAbbr.CreateCollection(v23CAbbrCollection)
        Return v20CAbbrCollection

    End Function

    ''' <summary>
    ''' SourceのCAbbrCollectionをDestのCAbbrCollectionに変換する
    ''' </summary>
    ''' <param name="sourceList">変換元CAbbrCollection</param>
    ''' <param name="destList">変換先CAbbrCollection</param>
    ''' <param name="intStartIndex">変換開始位置</param>
    ''' <returns>変換件数</returns>
    ''' <remarks>変換元→変換先</remarks>
    Public Shared Function MoveCollection( _
        ByVal sourceList As V32.Device.Address.CAbbrCollection, _
        ByRef destList As V20.Device.Address.CAbbrCollection, _
        ByVal intStartIndex As Integer _
    ) As Integer

        Dim v23CAbbrCollection As V23.Device.Address.CAbbrCollection
        Dim intCount As Integer

        v23CAbbrCollection = V30toV23.Address.CAbbr.CreateCollection( _
            V32toV30.Address.CAbbr.CreateCollection(sourceList))
        ' Only this last step works on destList. The start index, which entries get overwritten
        ' and the returned count all follow the rules of the V23toV20 MoveCollection.
        intCount = V23toV20.Address.CAbbr.MoveCollection(v23CAbbrCollection, _
                                                   destList, _
                                                   intStartIndex)
        Return intCount

    End Function

    ''' <summary>
    ''' SourceのCAbbrをDestのCAbbrに変換する
    ''' </summary>
    ''' <param name="source">変換元CAbbr</param>
    ''' <returns>変換先CAbbr</returns>
    ''' <remarks>変換元→変換先</remarks>
    Public Shared Function ConvertItem( _
        ByVal source As V32.Device.Address.CAbbr, _
        ByRef dest As V20.Device.Address.CAbbr _
    ) As V20.Device.Address.CAbbr

        ' The intermediate objects start as Nothing, so the V30 and V23 steps each supply their
        ' own object.
        Dim v30CAbbr As V30.Device.Address.CAbbr = Nothing
        Dim v23CAbbr As V23.Device.Address.CAbbr = Nothing

        v23CAbbr = V30toV23.Address.CAbbr.ConvertItem( _
            V32toV30.Address.CAbbr.ConvertItem(source, v30CAbbr), v23CAbbr)
        ' Assigning to the function name sets the return value. dest is handed to the last step,
        ' which decides whether to reuse it.
        ConvertItem = V23toV20.Address.CAbbr.ConvertItem(v23CAbbr, dest)

    End Function

#End Region

End Class
End Namespace
