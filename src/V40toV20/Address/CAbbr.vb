' Converts address-book shortcut entries from the V40 data objects down to V20 by passing them
' through each intermediate format in turn: V40 to V30, V30 to V23, then V23 to V20. Every method
' here only chains the existing per-step converters and adds no field logic of its own.
Namespace V40toV20.Address
''' <summary>
''' アドレス帳　ショートカット情報クラス
''' </summary>
''' <remarks></remarks>
Public Class CAbbr
#Region "Collection変換処理"
    ''' <summary>
    ''' コレクション項目作成
    ''' </summary>
    ''' <param name="sourceList">変換元リスト</param>
    ''' <returns>変換先 CAbbrCollection</returns>
    ''' <remarks></remarks>
    Public Shared Function CreateCollection(ByVal sourceList As v4.DataObjectV40.Device.Address.CAbbrCollection) As v2.DataObject.Device.Address.CAbbrCollection

        ' The whole list is converted at each stage before the next stage sees it.
        Return v2.DataConvertV23.UnityToUnity.V23toV20.Address.CAbbr.CreateCollection(v30toV23.Address.CAbbr.CreateCollection(V40toV30.Address.CAbbr.CreateCollection(sourceList)))

    End Function

    ''' <summary>
    ''' コレクション項目設定
    ''' </summary>
    ''' <param name="sourceList">変換元リスト</param>
    ''' <param name="destList">変換先リスト</param>
    ''' <param name="intStartIndex">変換先コレクションの設定開始 Index</param>
    ''' <returns>設定数</returns>
    ''' <remarks></remarks>
    Public Shared Function MoveCollection(ByVal sourceList As v4.DataObjectV40.Device.Address.CAbbrCollection, _
                                          ByRef destList As v2.DataObject.Device.Address.CAbbrCollection, _
                                          ByVal intStartIndex As Integer) As Integer

        ' Only the last stage writes into destList; the slot choice and the count returned come
        ' from the V23-to-V20 MoveCollection.
        Return v2.DataConvertV23.UnityToUnity.V23toV20.Address.CAbbr.MoveCollection(v30toV23.Address.CAbbr.CreateCollection(V40toV30.Address.CAbbr.CreateCollection(sourceList)), destList, intStartIndex)

    End Function
#End Region
#Region "CAbbr 項目設定処理"
    ''' <summary>
    ''' アイテム項目設定
    ''' </summary>
    ''' <param name="source">変換元 項目設定</param>
    ''' <param name="dest">変換先 項目設定</param>
    ''' <remarks></remarks>
    Public Shared Function ConvertItem(ByVal source As v4.DataObjectV40.Device.Address.CAbbr, _
                                       ByRef dest As v2.DataObject.Device.Address.CAbbr) As v2.DataObject.Device.Address.CAbbr

        ' The two intermediate stages are passed Nothing as their target; only the final stage
        ' receives the caller's dest.
        Return v2.DataConvertV23.UnityToUnity.V23toV20.Address.CAbbr.ConvertItem(v30toV23.Address.CAbbr.ConvertItem(V40toV30.Address.CAbbr.ConvertItem(source, Nothing), Nothing), dest)

    End Function
#End Region
End Class
End Namespace
