' Converts address book abbreviation entries from V23 to V34 in two stages, V23toV30 followed by
' V30toV34. Each public method delegates to the method of the same name in both stages and returns
' the second stage's result. The intermediate V30 data is created per call and then discarded, and
' no state is shared between methods.
Imports KOV2 = DRADEVIO.bt.psa.v2.DataObjectV23
Imports KOV30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports KOV31 = DRADEVIO.bt.psa.v3.DataObjectV31
Imports KOV32 = DRADEVIO.bt.psa.v3.DataObjectV32
Imports KOV34 = DRADEVIO.bt.psa.v4.DataObjectV34
Imports KOV40 = DRADEVIO.bt.psa.v5.DataObjectV40
Imports KOV401 = DRADEVIO.bt.psa.v5.DataObjectV401

Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV34

Namespace V23toV34.Address
Public Class CAbbr
    ''' <summary>オブジェクト変換を行う</summary>
    ''' <param name="sourceList">変換元オブジェクト(Ｖ23データ)</param>
    ''' <returns>作成されたオブジェクト (Ｖ34データ)</returns>
    ''' <remarks>アドレス帳「短縮」の一覧を変換する</remarks>
    Public Shared Function CreateCollection(ByVal sourceList As KOV2.Device.Address.CAbbrCollection) As KOV34.Device.Address.CAbbrCollection
      'Ｖ23→Ｖ30
      Dim V30Collection As KOV30.Device.Address.CAbbrCollection = V23toV30.Address.CAbbr.CreateCollection(sourceList)
      'Ｖ30→Ｖ34
      Dim collection30to34 As KOV34.Device.Address.CAbbrCollection = V30toV34.Address.CAbbr.CreateCollection(V30Collection)
      ' This method adds no checks of its own, so an empty or null source yields whatever the two
      ' stages produce for that input.
      Return collection30to34
    End Function

    ''' <summary>オブジェクトを既存のコレクションへ結合する</summary>
    ''' <param name="sourceList">変換元オブジェクト(Ｖ23データ)</param>
    ''' <param name="destList">変換先オブジェクト(Ｖ34データ)</param>
    ''' <param name="intStartIndex">結合元のコレクション開始位置	</param>
    ''' <returns>次に入力予定のインデックスを返す</returns>
    ''' <remarks>アドレス帳「短縮」の一覧を変換する</remarks>
    Public Shared Function MoveCollection(ByVal sourceList As KOV2.Device.Address.CAbbrCollection, ByRef destList As KOV34.Device.Address.CAbbrCollection, ByVal intStartIndex As Integer) As Integer
      '①Ｖ23→Ｖ30処理を行う
      Dim collection23to30 As KOV30.Device.Address.CAbbrCollection = V23toV30.Address.CAbbr.CreateCollection(sourceList)

      'Ｖ30→Ｖ34
      Dim intRet As Integer = V30toV34.Address.CAbbr.MoveCollection(collection23to30, destList, intStartIndex)

      ' The returned index comes straight from the V30toV34 merge, which alone writes into
      ' destList. The V23 list is first converted in full by V23toV30.CreateCollection, not
      ' merged.
      Return intRet

    End Function

    ''' <summary>設定情報変換処理を行う（Ｖ23→Ｖ34）</summary>
    ''' <param name="source">データ変換元情報</param>
    ''' <param name="dest">データ変換先情報（NULL:新規作成を行う／Instance:インスタンスへ反映する）</param>
    ''' <returns>Webサービスオブジェクト</returns>
    Public Shared Function ConvertItem(ByVal source As KOV2.Device.Address.CAbbr, ByRef dest As KOV34.Device.Address.CAbbr) As KOV34.Device.Address.CAbbr
      '１）Ｖ23→Ｖ30処理を行う
      Dim item23to30 As KOV30.Device.Address.CAbbr = V23toV30.Address.CAbbr.ConvertItem(source, Nothing)

      'Ｖ30→Ｖ34
      Dim cGroup As KOV34.Device.Address.CAbbr = V30toV34.Address.CAbbr.ConvertItem(item23to30, dest)
      ' The V30 item was built with Nothing as its destination, so dest is touched only by the
      ' V30toV34 stage. Since dest is ByRef, a reassignment made there through a ByRef parameter
      ' reaches the caller.
      Return cGroup

    End Function

End Class
End Namespace
