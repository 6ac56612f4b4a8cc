' Converts track data from V2.3 to V4.0: whole track collections, single entries, the track
' setting, and the type and size counters. Every method runs the V23toV30 CTrack converter first
' and passes its V3.0 output to the V30toV40 CTrack converter, returning that result or count. The
' V2.3-to-V3.0 step is given only the source or Nothing, so a caller-supplied destination reaches
' only the final step.
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter

Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter

Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter


Namespace V23toV40.UserAuth
    ''' <summary>
    ''' Holds only shared methods and no instance state, so calls may come in any order.
    ''' </summary>
    Public Class CTrack

        ''' <summary>V2.3のCTrackListからV4のCTrackInfoCollectionを作成する</summary>
        ''' <param name="sourceList">V2.3CTrackList</param>
        ''' <returns>V4 CTrackInfoCollection</returns>
        Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfoCollection) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfoCollection

            'マージンソースリストから、中間バージョン(v30)CTrackInfoCollectionの作成
            Dim valueV30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfoCollection = _
                DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.CreateCollection(sourceList)

            'v30(CTrackInfoCollection)  を変換先バージョン(v4)へ
            Dim valueResult As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfoCollection = _
            DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.UserAuth.CTrack.CreateCollection(valueV30)

            ' The source collection is fully converted to V3.0 before the V4.0 collection is built
            ' from it, and the intermediate collection is dropped when the method returns.
            Return valueResult

        End Function

        ''' <summary>CTrackListからの変換</summary>
        ''' <param name="sourceList">V2.3 のアーカイブ情報コレクション</param>
        ''' <param name="destList">変換された　V4 のアーカイブ情報コレクション</param>
        ''' <param name="intStartIndex">コピーを開始するindex</param>
        ''' <returns>コピーした件数</returns>
        Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfoCollection, _
            ByRef destList As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfoCollection, _
            ByVal intStartIndex As Integer) As Integer


            'マージンソースリストから、バージョン3出力ソースリストを作成
            Dim valueV30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfoCollection _
            = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.CreateCollection(sourceList)

            'バージョン3出力ソースリスト を 変換後バージョンConfig Listへ Moveする
            Dim valueResult As Integer _
                = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.UserAuth.CTrack.MoveCollection(valueV30, destList, intStartIndex)

            ' As in CreateCollection, the whole source becomes one V3.0 collection. intStartIndex
            ' is used only by the second step, and the integer that step returns is passed back
            ' unchanged as the count.
            Return valueResult
        End Function

        ''' <summary>CTrackListItemからの変換</summary>
        ''' <param name="source">変換元V2.3のCTrackInfo</param>
        ''' <returns>変換されたV4のCTrackInfo</returns>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfo, ByVal dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfo) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfo

            '出力バージョンCTrackInfoを作成する。 Nothingを指定しているから入力されるバージョン3は新規インスタンス
            Dim valueV30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfo _
            = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.ConvertItem(source, Nothing)

            '出力バージョン3からバージョン4に変換するメソッドにいれる。returnする
            'すでに存在するのでコピー先を指定する
            Dim valueResult As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfo _
                            = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.UserAuth.CTrack.ConvertItem(valueV30, dest)

            ' dest is taken ByVal here, unlike the other converters of this class. Even if the
            ' second step assigns a new object to its own parameter, the caller's variable keeps
            ' its old reference, so the returned value is the converted entry to use.
            Return valueResult

        End Function

        ''' <summary>TrackSettingからの変換</summary>
        ''' <param name="source">V2.3TrackSetting</param>
        ''' <returns>V4 TrackSetting</returns>
        Public Shared Function ConvertTrackSetting(ByVal source As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTrackSetting, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTrackSetting) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTrackSetting
            ' The track setting is first converted with no destination, producing the V3.0 setting
            ' that the next line needs as its source.
            Dim valueV30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTrackSetting = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.ConvertTrackSetting(source, Nothing)
            ' dest is forwarded here and only here, and the result of this call is returned as is.
            Dim valueResult As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTrackSetting = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.UserAuth.CTrack.ConvertTrackSetting(valueV30, dest)
            Return valueResult
        End Function

        ''' <summary>追加：TypeCounterからの変換</summary>
        ''' <param name="source">V2.3TypeCounter</param>
        ''' <returns>V4 TypeCounter</returns>
        Public Shared Function ConvertTypeCounter(ByVal source As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounter) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounter
            ' Type counters follow the same two steps as the track setting, with Nothing to the
            ' first converter and dest to the second.
            Dim valueV30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.ConvertTypeCounter(source, Nothing)
            Dim valueResult As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounter = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.UserAuth.CTrack.ConvertTypeCounter(valueV30, dest)
            Return valueResult
        End Function


        ''' <summary>追加：SizeCounterからの変換</summary>
        ''' <param name="source">V2.3SizeCounter</param>
        ''' <returns>V4 SizeCounter</returns>
        Public Shared Function ConvertSizeCounter(ByVal source As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounter) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounter
            ' Size counters use the same pattern. The second call needs the first call's output,
            ' so the two lines cannot be swapped.
            Dim valueV30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.ConvertSizeCounter(source, Nothing)
            Dim valueResult As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounter = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.UserAuth.CTrack.ConvertSizeCounter(valueV30, dest)
            Return valueResult
        End Function
    End Class
End Namespace
