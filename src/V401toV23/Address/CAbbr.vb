' Converts V4.0.1 address abbreviation data to V2.3 in two stages, V4.0.1 to V3.0 and then V3.0 to
' V2.3, and does not go on to V2.0. Collection creation, collection moves and single-item
' conversion all take this path and keep no state.
Namespace V401toV23.Address
    Public Class CAbbr
        ''' <summary>
        ''' Abbrのコレクション作成処理
        ''' </summary>
        ''' <param name="sourceList"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection _
            (ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbrCollection) _
            As DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbrCollection

            Dim value As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address.CAbbrCollection
            ' The intermediate V3.0 collection is built in full from sourceList before the V2.3
            ' stage runs.
            value = V401toV30.Address.CAbbr.CreateCollection(sourceList)

            Return V30toV23.Address.CAbbr.CreateCollection(value)

        End Function

        ''' <summary>
        ''' コレクションの移動処理
        ''' </summary>
        ''' <param name="sourceList">入力元のコレクション</param>
        ''' <param name="destList">変換されたコレクション</param>
        ''' <param name="intStartIndex">開始インデックス</param>
        ''' <returns>変換件数</returns>
        ''' <remarks></remarks>
        Public Shared Function MoveCollection _
            (ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbrCollection _
            , ByRef destList As DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbrCollection _
            , ByVal intStartIndex As Integer) As Integer

            Dim value As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address.CAbbrCollection
            ' The first stage reuses CreateCollection, so every source entry is converted.
            ' destList and intStartIndex are applied only by the V3.0-to-V2.3 MoveCollection,
            ' whose integer result is returned.
            value = V401toV30.Address.CAbbr.CreateCollection(sourceList)

            Return V30toV23.Address.CAbbr.MoveCollection(value, destList, intStartIndex)

        End Function

        ''' <summary>
        ''' マスター情報の変換処理
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem _
            (ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbr _
            , ByRef dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbr _
            ) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbr

            Dim value As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address.CAbbr
            ' The V3.0 item is produced with Nothing as destination; dest, taken ByRef, goes to
            ' the V2.3 stage only.
            value = V401toV30.Address.CAbbr.ConvertItem(source, Nothing)

            Return V30toV23.Address.CAbbr.ConvertItem(value, dest)

        End Function

    End Class
End Namespace
