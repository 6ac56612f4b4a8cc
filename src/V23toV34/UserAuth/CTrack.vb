' Converts track info from V23 to V34, covering lists, single entries, per-department track
' settings, and counters by paper type and by original size. Each method runs the V23toV30 method
' of the same name first. It then hands the V30 result to the matching V30toV34 method and returns
' that result unchanged. The V30 objects live only within a call and receive Nothing as their
' destination, so the caller's dest or destList is touched only by the V30toV34 stage. No state is
' shared, so calls may come in any order.
Imports KOV2 = DRADEVIO.bt.psa.v2.DataObjectV23
Imports KOV30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports KOV31 = DRADEVIO.bt.psa.v3.DataObjectV31
Imports KOV32 = DRADEVIO.bt.psa.v3.DataObjectV32
Imports KOV34 = DRADEVIO.bt.psa.v4.DataObjectV34
Imports KOV40 = DRADEVIO.bt.psa.v5.DataObjectV40
Imports KOV401 = DRADEVIO.bt.psa.v5.DataObjectV401

Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV34

Namespace V23toV34.UserAuth
Public Class CTrack
  '作成「2006.07.26」

  ''' <summary>オブジェクト変換を行う</summary>
  ''' <param name="sourceList">変換元オブジェクト(Ｖ23データ)</param>
  ''' <returns>作成されたオブジェクト (Ｖ34データ)</returns>
  ''' <remarks>トラック情報コレクションを変換する</remarks>
  Public Shared Function CreateCollection(ByVal sourceList As KOV2.Device.UserAuth.CTrackInfoCollection) As KOV34.Device.UserAuth.CTrackInfoCollection
    'Ｖ23→Ｖ30
    Dim collection23to30 As KOV30.Device.UserAuth.CTrackInfoCollection = V23toV30.UserAuth.CTrack.CreateCollection(sourceList)
    'Ｖ30→Ｖ34
    Dim collection30to34 As KOV34.Device.UserAuth.CTrackInfoCollection = V30toV34.UserAuth.CTrack.CreateCollection(collection23to30)
    ' No existing collection is involved here; merging into one is done through MoveCollection.
    Return collection30to34

  End Function

  ''' <summary>オブジェクトを既存のコレクションへ結合する</summary>
  ''' <param name="sourceList">変換元オブジェクト(Ｖ23データ)</param>
  ''' <param name="destList">変換先オブジェクト(Ｖ34データ)</param>
  ''' <param name="intStartIndex">結合元のコレクション開始位置	</param>
  ''' <returns>次に入力予定のインデックスを返す</returns>
  ''' <remarks>トラック情報一覧を変換する</remarks>
  Public Shared Function MoveCollection(ByVal sourceList As KOV2.Device.UserAuth.CTrackInfoCollection, ByRef destList As KOV34.Device.UserAuth.CTrackInfoCollection, ByVal intStartIndex As Integer) As Integer
    'トラック情報一覧を変換する
    Dim collection23to30 As KOV30.Device.UserAuth.CTrackInfoCollection = V23toV30.UserAuth.CTrack.CreateCollection(sourceList)
    ' The V23 list is first turned into a complete V30 collection, and then the V30toV34 stage
    ' merges it into destList starting at intStartIndex. The returned value is passed through
    ' unchanged. For example, when merging two V23 lists, the value returned by the first call can
    ' serve as intStartIndex for the second.
    Dim intRet As Integer = V30toV34.UserAuth.CTrack.MoveCollection(collection23to30, destList, intStartIndex)
    Return intRet

  End Function

  ''' <summary>設定情報変換処理を行う（Ｖ23-->Ｖ34）</summary>
  ''' <param name="source">データ変換元情報</param>
  ''' <param name="dest">データ変換先情報（NULL:新規作成を行う／Instance:インスタンスへ反映する）</param>
  Public Shared Function ConvertItem(ByVal source As KOV2.Device.UserAuth.CTrackInfo, ByVal dest As KOV34.Device.UserAuth.CTrackInfo) As KOV34.Device.UserAuth.CTrackInfo
    'Ｖ23からＶ30へデータ移行を行う
    Dim item23to30 As KOV30.Device.UserAuth.CTrackInfo = V23toV30.UserAuth.CTrack.ConvertItem(source, Nothing)
    'Ｖ30からＶ34へデータ移行を行う
    Dim trackInfo As KOV34.Device.UserAuth.CTrackInfo = V30toV34.UserAuth.CTrack.ConvertItem(item23to30, dest)

    ' Here dest is ByVal, unlike in the setting and counter methods below, so the caller's
    ' variable is never reassigned and the returned track info must be used.
    Return trackInfo
  End Function

#Region " トレイ制御・ジョブ操作可能な、部門情報別に割り当て "


  ''' <summary>部門別トラック設定情報の変換を行う（Ｖ23->Ｖ34）</summary>
  ''' <param name="source">データ変換元情報</param>
  ''' <param name="dest">データ変換先情報（NULL:新規作成を行う／Instance:インスタンスへ反映する）</param>
  Public Shared Function ConvertTrackSetting( _
              ByVal source As KOV2.Device.UserAuth.Parameter.CTrackSetting, _
              ByRef dest As KOV34.Device.UserAuth.Parameter.CTrackSetting _
  ) As KOV34.Device.UserAuth.Parameter.CTrackSetting

    ' The ByRef dest goes only to the V30toV34 stage. Any reassignment that stage makes through a
    ' ByRef parameter reaches the caller.
    Dim item23to30 As KOV30.Device.UserAuth.Parameter.CTrackSetting = V23toV30.UserAuth.CTrack.ConvertTrackSetting(source, Nothing)
    Dim value30to34 As KOV34.Device.UserAuth.Parameter.CTrackSetting = V30toV34.UserAuth.CTrack.ConvertTrackSetting(item23to30, dest)
    Return value30to34

  End Function

  ''' <summary>カウンタ情報（用紙種類別）の変換を行う（Ｖ23->Ｖ34）</summary>
  ''' <param name="source">データ変換元情報</param>
  ''' <param name="dest">データ変換先情報（NULL:新規作成を行う／Instance:インスタンスへ反映する）</param>
  Public Shared Function ConvertTypeCounter( _
              ByVal source As KOV2.Device.UserAuth.Parameter.CTypeCounter, _
              ByRef dest As KOV34.Device.UserAuth.Parameter.CTypeCounter _
  ) As KOV34.Device.UserAuth.Parameter.CTypeCounter

    ' As with the size counter below, an exception in either stage propagates to the caller, and
    ' nothing is returned.
    Dim item23to30 As KOV30.Device.UserAuth.Parameter.CTypeCounter = V23toV30.UserAuth.CTrack.ConvertTypeCounter(source, Nothing)
    Dim value30to34 As KOV34.Device.UserAuth.Parameter.CTypeCounter = V30toV34.UserAuth.CTrack.ConvertTypeCounter(item23to30, dest)
    Return value30to34

  End Function

  ''' <summary>カウンタ情報（原稿サイズ別）の変換を行う（Ｖ23->Ｖ34）</summary>
  ''' <param name="source">データ変換元情報</param>
  ''' <param name="dest">データ変換先情報（NULL:新規作成を行う／Instance:インスタンスへ反映する）</param>
  Public Shared Function ConvertSizeCounter( _
              ByVal source As KOV2.Device.UserAuth.Parameter.CSizeCounter, _
              ByRef dest As KOV34.Device.UserAuth.Parameter.CSizeCounter _
  ) As KOV34.Device.UserAuth.Parameter.CSizeCounter

    ' The original size counter uses the same chain: the V30 counter is built without a
    ' destination, and dest is handled only by V30toV34.
    Dim item23to30 As KOV30.Device.UserAuth.Parameter.CSizeCounter = V23toV30.UserAuth.CTrack.ConvertSizeCounter(source, Nothing)
    Dim value30to34 As KOV34.Device.UserAuth.Parameter.CSizeCounter = V30toV34.UserAuth.CTrack.ConvertSizeCounter(item23to30, dest)
    Return value30to34

  End Function

#End Region


End Class
End Namespace
