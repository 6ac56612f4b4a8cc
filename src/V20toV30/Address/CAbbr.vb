' Converts CAbbr items and collections from the v2 data objects to the V30 data objects in two
' stages. The V20toV23 converter first builds a DataObjectV23 intermediate, and the V23toV30
' converter then turns that into the V30 result. The collection, range-move and single-item
' methods each mirror one method of those converters, so all three paths share the same chain and
' hold no state of their own.
Namespace V20toV30.Address
    ''' <summary>
    ''' All members are Shared and there are no fields, so calls can come in any order and on any
    ''' thread without affecting each other.
    ''' </summary>
    Public Class CAbbr

        ''' <summary>
        ''' CAbbrCollectionへの変換
        ''' </summary>
        ''' <param name="sourceList">変換元のCAbbrCollectionオブジェクト</param>
        ''' <returns>変換後のCAbbrCollectionオブジェクト</returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbrCollection) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address.CAbbrCollection
            ' Holds the V23 collection built from the whole sourceList, and it lives only for this
            ' call.
            Dim objDest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbrCollection
            'V30に変換してから返す

            objDest = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Address.CAbbr.CreateCollection(sourceList)
            ' The second stage gets only the intermediate collection and never sourceList, so
            ' anything the V20toV23 step does not carry over cannot reach the V30 result.
            CreateCollection = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Address.CAbbr.CreateCollection(objDest)
        End Function

        ''' <summary>
        ''' 指定範囲のCAbbrオブジェクトを引数のコレクションに移し変える
        ''' </summary>
        ''' <param name="sourceList">取得元のCAbbrを格納したコレクション</param>
        ''' <param name="destList">移し変え先のCAbbrを格納するコレクション</param>
        ''' <param name="intStartIndex">取得元の列挙開始位置</param>
        ''' <returns>以下の場合はInteger.Minvalueを返す
        ''' ・取得元のインデックスが範囲外
        ''' １件も取得できなかった場合は取得元の列挙開始位置を返す
        ''' 1件でも取得されれば、取得元の最後に取得された位置のインデックスを返す</returns>
        ''' <remarks></remarks>
        Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbrCollection, _
                                              ByRef destList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address.CAbbrCollection, _
                                              ByVal intStartIndex As Integer _
                                              ) As Integer
            'データ取得元
            Dim objDest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbrCollection
            'V30に変換してから返す

            objDest = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Address.CAbbr.CreateCollection(sourceList)
            ' intStartIndex is passed through unchanged. It applies to the intermediate collection
            ' built from all of sourceList, not to a slice of it. destList goes straight to the
            ' second stage to be filled, and that stage's return value is returned as it is.
            MoveCollection = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Address.CAbbr.MoveCollection(objDest, destList, intStartIndex)
        End Function

        ''' <summary>
        ''' CAbbrへの変換
        ''' </summary>
        ''' <param name="source">変換元のCAbbrオブジェクト</param>
        ''' <param name="dest"></param>
        ''' <returns>変換後のCAbbrオブジェクト</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbr, ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address.CAbbr) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address.CAbbr

            ' The first stage always gets Nothing as its dest, so it supplies its own V23 object,
            ' and only the V23toV30 stage sees the caller's dest.
            ConvertItem = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Address.CAbbr.ConvertItem( _
            DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Address.CAbbr.ConvertItem(source, Nothing), dest)

        End Function

    End Class
End Namespace
