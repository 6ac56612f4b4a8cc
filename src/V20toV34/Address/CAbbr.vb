' Converts address abbreviation data from the v2 model to the v3.4 model by chaining three stage
' converters, innermost first: v2 to v2.3, v2.3 to v3.0, and v3.0 to v3.4. Each method passes one
' stage's result to the next and returns the last stage's result. The caller's destination is
' handed only to that final stage.
Imports DRADEVIO.bt.psa.v2.DataObject.Device.Address
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address

Namespace V20toV34.Address


    '[機能] アドレス 短縮データのデータ変換を行う
    Public Class CAbbr

        '[機能] CAbbrCollection(v2) → CAbbrCollection(v3.4)へ変換
        Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbrCollection) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbrCollection

            ' Each stage creates its own collection from the previous one, so the caller's data is
            ' not touched and the v3.0-to-v3.4 collection is returned.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV34.Address.CAbbr.CreateCollection( _
                   DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Address.CAbbr.CreateCollection( _
                   DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Address.CAbbr.CreateCollection(sourceList)))
        End Function

        '[機能] CAbbrCollection(v2) → CAbbrCollection(v3.4)へ変換し設定する
        Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbrCollection, ByRef destList As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbrCollection, ByVal intStartIndex As Integer) As Integer
            ' The first two stages only create collections. The final stage uses MoveCollection
            ' with destList and intStartIndex, and its Integer result is returned unchanged.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV34.Address.CAbbr.MoveCollection( _
                   DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Address.CAbbr.CreateCollection( _
                   DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Address.CAbbr.CreateCollection(sourceList)), destList, intStartIndex)
        End Function

        '[機能] CAbbr(v2) → CAbbr(v3.4) へ変換し 設定する
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbr, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbr) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbr


            ' Both intermediate stages get Nothing as their destination, so dest is passed only to
            ' the v3.0-to-v3.4 step, whose result is returned.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV34.Address.CAbbr.ConvertItem( _
                      DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Address.CAbbr.ConvertItem( _
                      DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Address.CAbbr.ConvertItem(source, Nothing), Nothing), dest)
        End Function

    End Class

End Namespace
