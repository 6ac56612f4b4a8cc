' Converts address-book abbreviated-number data from v2.0 to v3.22 by running it through three
' existing converters in turn: v2.0 to v2.3, v2.3 to v4.0, then v4.0 to v3.22. The intermediate
' v2.3 and v4.0 objects live only inside each call. The caller's destination object is handed only
' to the last stage.
Imports V20 = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Address
Imports V40 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV40.Address
Imports V322 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV322.Address
Imports Data322 = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address
Imports Data20 = DRADEVIO.bt.psa.v2.DataObject.Device.Address

Namespace V20toV322.Address
    Public Class CAbbr
        ''' <summary>
        ''' アドレス帳短縮番号コレクションを生成する
        ''' </summary>
        ''' <param name="sourceList">アドレス帳短縮番号コレクション[入力]</param>
        ''' <returns>アドレス帳短縮番号コレクション</returns>
        Public Shared Function CreateCollection(ByVal sourceList As Data20.CAbbrCollection) As Data322.CAbbrCollection
            ' The nested calls run innermost first, so the v2.0 list becomes v2.3, then v4.0, then
            ' v3.22.
            Return V322.CAbbr.CreateCollection(V40.CAbbr.CreateCollection(V20.CAbbr.CreateCollection(sourceList)))
        End Function
        ''' <summary>
        ''' アドレス帳短縮番号コレクションを作成する。
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As Data20.CAbbrCollection, _
                                              ByRef destList As Data322.CAbbrCollection, _
                                              ByVal intStartIndex As Integer) As Integer

            Dim Result As Integer
            ' Both intermediate collections are built in full before the final stage moves entries
            ' into destList from intStartIndex and returns its Integer result.
            Result = V322.CAbbr.MoveCollection(V40.CAbbr.CreateCollection(V20.CAbbr.CreateCollection(sourceList)), destList, intStartIndex)

            Return Result

        End Function
        ''' <summary>
        ''' アドレス帳短縮番号を変換する
        ''' </summary>
        ''' <param name="source">アドレス帳短縮番号[入力]</param>
        ''' <param name="dest">アドレス帳短縮番号[出力]</param>
        ''' <returns>アドレス帳短縮番号</returns>
        Public Shared Function ConvertItem(ByVal source As Data20.CAbbr, ByRef dest As Data322.CAbbr) As Data322.CAbbr
            Dim Result As Data322.CAbbr
            Dim Result_V40 As DataObjectV40.Device.Address.CAbbr

            ' The first two stages get Nothing as their destination, so dest is not passed to
            ' anything until the v4.0 to v3.22 step.
            Result_V40 = V40.CAbbr.ConvertItem(V20.CAbbr.ConvertItem(source, Nothing), Nothing)

            Result = V322.CAbbr.ConvertItem(Result_V40, dest)

            Return Result

        End Function
    End Class
End Namespace
