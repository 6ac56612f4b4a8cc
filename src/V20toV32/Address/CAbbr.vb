' Converts V2.0 CAbbr data, both single items and CAbbrCollection lists, to the V3.2 types by
' running three conversion stages in order: V2.0 to V2.3, then V2.3 to V3.0, then V3.0 to V3.2.
' Each method nests the stage calls so the innermost call runs first and each stage's output
' becomes the next stage's input. The class holds no state of its own, and every method is Shared.
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address

Namespace V20toV32.Address
    ''' <summary>
    '''   CAbbrクラスコレクションの相互変換を行います
    ''' </summary>
    Public Class CAbbr
        '----------------------------------------------------------------------------------------------
        '   機能：V3.2のCAbbr型コレクションを生成する 
        '   引数：sourceList    変換元のCAbbr型コレクション
        '   戻値：変換先のCAbbr型コレクション
        '       データを変換し、変換後のコレクションを返します
        '   機能説明：
        '       設定されているデータを変換後のコレクションに設定後、返します
        '----------------------------------------------------------------------------------------------
        Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbrCollection) As CAbbrCollection
            Try
                ' The V20toV23 call runs first. Its V2.3 collection feeds V23toV30, and that V3.0
                ' collection feeds V30toV32, so the collection returned here is whatever the last
                ' stage builds.
                Return V30toV32.Address.CAbbr.CreateCollection(V23toV30.Address.CAbbr.CreateCollection(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Address.CAbbr.CreateCollection(sourceList)))
            Catch ex As Exception
                ' Throw with no operand rethrows the caught exception with its original stack
                ' trace, so a failure in any stage reaches the caller unchanged.
                Throw
            End Try
        End Function
        '----------------------------------------------------------------------------------------------
        '   機能：コレクション同士でデータの移動を行う
        '   引数：sourceList    変換元のCAbbr型コレクション
        '       ：destList      変換先のCAbbr型コレクション
        '   機能説明：
        '       sourceListにのCAbbr型コレクションデータを、destListのコレクションに
        '       intStartIndex番号以降を開始としてコピーします
        '----------------------------------------------------------------------------------------------
        Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbrCollection, ByRef destList As CAbbrCollection, _
                                              ByVal intStartIndex As Integer) As Integer
            Try
                ' Only the first two stages run as CreateCollection, building a V3.0 collection.
                ' The final stage writes into destList starting at intStartIndex and supplies the
                ' returned Integer, so that stage defines what the Integer means.
                Return V30toV32.Address.CAbbr.MoveCollection(V23toV30.Address.CAbbr.CreateCollection(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Address.CAbbr.CreateCollection(sourceList)), destList, intStartIndex)
            Catch ex As Exception
                Throw
            End Try
        End Function

        '----------------------------------------------------------------------------------------------
        '   機能：V3.2のCAbbr型クラスに変換する関数 
        '   引数：source    変換元のCAbbr型クラス
        '       ：dest      変換先のCAbbr型クラス
        '   戻値：変換先のCAbbr型クラス
        '       データを変換し、変換後のクラスインスタンスを返します
        '   機能説明：
        '       設定されているデータを変換後のクラスを返します
        '----------------------------------------------------------------------------------------------
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbr, ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbr) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbr
            Try
                ' Both intermediate stages receive Nothing as their destination, so only the
                ' caller's dest reaches the V3.0-to-V3.2 stage, and its return value is the
                ' result.
                Return V30toV32.Address.CAbbr.ConvertItem(V23toV30.Address.CAbbr.ConvertItem(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Address.CAbbr.ConvertItem(source, Nothing), Nothing), dest)
            Catch ex As Exception
                Throw
            End Try
        End Function

    End Class
End Namespace
