' Converts V23 address abbreviation entries and their collections into the V401 model by chaining
' the V23toV30 CAbbr converter into the V30toV401 CAbbr converter. Each public method forwards to
' the same-named method of those two converters. The V30 objects between the hops exist only
' inside the call.
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address

Namespace V23toV401.Address
    ''' <summary>CAbbr変換クラス</summary>
    ''' <remark></remark>
    Public Class CAbbr

        ''' <summary>新データオブジェクトの一覧を作成します</summary>
        ''' <returns>作成した新データオブジェクトの一覧</returns>
        ''' <remark></remark>
        Public Shared Function CreateCollection(ByVal sourceList As CAbbrCollection) As bt.psa.v4.DataObjectV401.Device.Address.CAbbrCollection

            Dim ret As bt.psa.v4.DataObjectV401.Device.Address.CAbbrCollection
            ' The V30 collection is built and consumed inline as the argument of the second stage.
            ' If the first stage throws, no V401 collection is created.
            ret = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV401.Address.CAbbr.CreateCollection(bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Address.CAbbr.CreateCollection(sourceList))

            Return ret
        End Function

        ''' <summary>コレクション(キー値とDevice から作成されたオブジェクトが入ったコレクション)を受け取り
        ''' コレクション(キー値とデータオブジェクトが入ったコレクション)に詰め替えします</summary>
        ''' <param name="sourceList"></param>
        ''' <param name="destList"></param>
        ''' <returns>コレクションの個数</returns>
        ''' <remark></remark>
        Public Shared Function MoveCollection(ByVal sourceList As CAbbrCollection, ByRef destList As bt.psa.v4.DataObjectV401.Device.Address.CAbbrCollection, ByVal intStartIndex As Integer) As Integer

            Dim intRet As Integer
            ' A complete V30 collection is built first with CreateCollection; only the V401 stage
            ' writes into destList, starting at intStartIndex.
            Dim dest As bt.psa.v3.DataObjectV30.Device.Address.CAbbrCollection = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Address.CAbbr.CreateCollection( _
                                                                                                                sourceList)


            ' The returned count is the one reported by the V30toV401 MoveCollection, passed
            ' through unchanged.
            intRet = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV401.Address.CAbbr.MoveCollection(dest, destList, intStartIndex)
            Return intRet
        End Function


        ''' <summary>子クラスの形態に変換を行います</summary>
        ''' <param name="source">変換元となるデータオブジェクト</param>
        ''' <param name="dest">変換後となるデータオブジェクト格納先(Nothingの場合、生成して返します)</param>
        ''' <returns></returns>
        ''' <remark></remark>
        Public Shared Function ConvertItem( _
                ByVal source As bt.psa.v2.DataObjectV23.Device.Address.CAbbr, _
                ByRef dest As bt.psa.v4.DataObjectV401.Device.Address.CAbbr _
            ) As bt.psa.v4.DataObjectV401.Device.Address.CAbbr

            Dim ret As bt.psa.v4.DataObjectV401.Device.Address.CAbbr

            Dim param As bt.psa.v2.DataObjectV23.Device.Address.CAbbr = source

            ' The first hop gets Nothing as its destination, so the V30 item is never one the
            ' caller supplied. The ByRef dest is handed only to the V401 hop, whose result is
            ' returned.
            Dim dest1 As bt.psa.v3.DataObjectV30.Device.Address.CAbbr = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Address.CAbbr.ConvertItem(param, Nothing)

            ret = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV401.Address.CAbbr.ConvertItem(dest1, dest)

            Return ret

        End Function

    End Class
End Namespace
