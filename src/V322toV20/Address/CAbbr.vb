' Converts CAbbr address data from V322 objects down to V20 ones by chaining existing converters
' rather than mapping fields. The chain runs V322 to V40, then V40 to V23, then V23 to V20. Each
' public method runs the same three stages, for a new collection, for a move into an existing
' list, or for a single item.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV23

Namespace V322toV20.Address
''' <summary>
''' バージョン3.2.2から2.0へのデータのコピーを行う
''' </summary>
''' <remarks></remarks>
''' <history>
''' 2007.10.16 新規作成　Ver4.0対応
''' </history>
Public Class CAbbr

    ''' <summary>
    ''' コレクション作成
    ''' </summary>
    ''' <param name="sourceList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 2007.10.16 新規作成　Ver4.0対応
    ''' </history>
    Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CAbbrCollection) As DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbrCollection

        Dim objDestList As DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbrCollection

        ' The first two stages each produce new intermediate collections, and only their V23
        ' result is kept for the final stage.
        objDestList = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV23.Address.CAbbr.CreateCollection(V322toV40.Address.CAbbr.CreateCollection(sourceList))

        CreateCollection = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Address.CAbbr.CreateCollection(objDestList)

    End Function

    ''' <summary>
    ''' コレクション移送
    ''' </summary>
    ''' <param name="sourceList"></param>
    ''' <param name="destList"></param>
    ''' <param name="intStartIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 2007.10.16 新規作成　Ver4.0対応
    ''' </history>
    Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CAbbrCollection, ByRef destList As DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbrCollection, ByVal intStartIndex As Integer) As Integer

        Dim objDestList As DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbrCollection

        ' The whole source is first converted to a fresh V23 collection, so only the last stage
        ' touches destList. Slot selection, the starting index and the returned count all come
        ' from the V23toV20 MoveCollection.
        objDestList = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV23.Address.CAbbr.CreateCollection(V322toV40.Address.CAbbr.CreateCollection(sourceList))

        MoveCollection = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Address.CAbbr.MoveCollection(objDestList, destList, intStartIndex)

    End Function

    ''' <summary>
    ''' アイテム変換
    ''' </summary>
    ''' <param name="source"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 2007.10.16 新規作成　Ver4.0対応
    ''' </history>
    Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CAbbr, ByRef dest As DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbr) As DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbr

        Dim objV23Abbr As DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbr
        ' The two inner stages get Nothing as their destination and so work on new intermediate
        ' objects. Only the outermost call receives the caller's dest, which is passed on ByRef.
        ConvertItem = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Address.CAbbr.ConvertItem(DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV23.Address.CAbbr.ConvertItem(V322toV40.Address.CAbbr.ConvertItem(source, Nothing), Nothing), dest)

    End Function

End Class
End Namespace
