' Converts TrackID data from V30 to V20: whole track-info collections, moves into an existing
' collection, single track entries, track settings, and per-function and per-output counters.
' Every method runs its input through the V30toV23 converter of the v4 DataConvertV401 package. It
' then runs the result through the V23toV20 converter of the v2 DataConvertV23 package, passing
' only the V23 result between the two. No state is kept, so the methods may be called in any
' order, and each V23 object is dropped when its call ends.
Imports DataObjectV30_Dev = DRADEVIO.bt.psa.v3.DataObjectV30.Device
Imports DataObjectV20_Dev = DRADEVIO.bt.psa.v2.DataObject.Device
Imports DataObjectV23_Dev = DRADEVIO.bt.psa.v2.DataObjectV23.Device
Imports DataConvertV40_Admin = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth

Namespace V30toV20.UserAuth

    ''' <summary>
    ''' TrackID情報
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Class CTrack

        '----------------------------------------------------
        'データクラス作成メソッド
        '----------------------------------------------------
        ''' <summary>
        ''' TrackID情報のデータブジェクトをコピーし、新しい TrackID情報のデータブジェクトを作成する。
        ''' </summary>
        ''' <param name="sourceList">コピー元 TrackID情報のデータブジェクト</param>
        ''' <returns>作成した TrackID情報のデータブジェクト</returns>
        ''' <remarks>
        ''' </remarks>
        Public Shared Function CreateCollection(ByVal sourceList As DataObjectV30_Dev.UserAuth.CTrackInfoCollection) As DataObjectV20_Dev.UserAuth.CTrackInfoCollection

            ' The V23 collection is made from the entire V30 list and is the only input to the V20
            ' step.
            Dim objTemp As DataObjectV23_Dev.UserAuth.CTrackInfoCollection
            Dim objRet As DataObjectV20_Dev.UserAuth.CTrackInfoCollection

            '一旦バージョン間で等しいものへ変換
            objTemp = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth.CTrack.CreateCollection(sourceList)

            'V20へ変換
            objRet = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.CreateCollection(objTemp)

            ' The V20 collection is returned just as the V23toV20 CreateCollection produced it.
            Return objRet
        End Function

        ''' <summary>
        ''' 指定された開始Indexから、データブジェクト数分、指定された別のコレクションへデータブジェクト 移動する。
        ''' </summary>
        ''' <param name="sourceList">元 TrackID情報のデータブジェクト</param>
        ''' <param name="destList">先 コレクションのデータブジェクト</param>
        ''' <param name="intStartIndex">開始Index</param>
        ''' <returns>CTLreturn:CTLreturn定数に準拠</returns>
        ''' <remarks>
        ''' </remarks>
        Public Shared Function MoveCollection(ByVal sourceList As DataObjectV30_Dev.UserAuth.CTrackInfoCollection, ByRef destList As DataObjectV20_Dev.UserAuth.CTrackInfoCollection, _
                                        ByVal intStartIndex As Integer) As Integer
            ' The start index plays no part in the first stage: the complete sourceList becomes a
            ' V23 collection, and intStartIndex, say 0, reaches the V23toV20 MoveCollection
            ' unchanged, where it is applied to that V23 copy.
            Dim objTemp As New DataObjectV23_Dev.UserAuth.CTrackInfoCollection
            Dim ret_val As Integer

            ret_val = 0

            '一旦バージョン間で等しいものへ変換
            objTemp = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth.CTrack.CreateCollection(sourceList)

            'V20へ変換
            ret_val = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.MoveCollection(objTemp, destList, intStartIndex)


            ' The status returned is that of the V23toV20 MoveCollection alone; the first stage
            ' yields a collection, not a status.
            Return ret_val
        End Function

        '----------------------------------------------------
        'データクラス変換メソッド
        '----------------------------------------------------
        ''' <summary>
        ''' TrackID情報データブジェクトを変換する。
        ''' </summary>
        ''' <param name="source">変換元データブジェクト</param>
        ''' <param name="dest">変換先データブジェクト</param>
        ''' <returns>変換後データブジェクト</returns>
        ''' <remarks>
        ''' </remarks>
        Public Shared Function ConvertItem(ByVal source As DataObjectV30_Dev.UserAuth.CTrackInfo, ByVal dest As DataObjectV20_Dev.UserAuth.CTrackInfo) As DataObjectV20_Dev.UserAuth.CTrackInfo

            ' Nothing is passed as the V23 destination, so the first stage's return value is the
            ' intermediate.
            Dim objTemp As DataObjectV23_Dev.UserAuth.CTrackInfo
            Dim objRet As DataObjectV20_Dev.UserAuth.CTrackInfo

            '一旦バージョン間で等しいものへ変換
            objTemp = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth.CTrack.ConvertItem(source, Nothing)
            'V20へ変換
            objRet = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.ConvertItem(objTemp, dest)


            ' dest is ByVal here, so the caller's own variable is never replaced; the converted
            ' entry reaches the caller only through this return value.
            Return objRet
        End Function

        ''' <summary>
        ''' TrackID設定情報データブジェクトを変換する。
        ''' </summary>
        ''' <param name="source">変換元データブジェクト</param>
        ''' <param name="dest">変換先データブジェクト</param>
        ''' <returns>変換後データブジェクト</returns>
        ''' <remarks>
        ''' </remarks>
        Public Shared Function ConvertTrackSetting(ByVal source As DataObjectV30_Dev.UserAuth.Parameter.CTrackSetting, ByRef dest As DataObjectV20_Dev.UserAuth.Parameter.CTrackSetting) _
             As DataObjectV20_Dev.UserAuth.Parameter.CTrackSetting

            ' The source is forwarded as is, and the V23 destination starts as Nothing, so the
            ' intermediate is whatever the first stage returns.
            Dim objSrc As DataObjectV30_Dev.UserAuth.Parameter.CTrackSetting = source
            Dim objTemp1 As DataObjectV23_Dev.UserAuth.Parameter.CTrackSetting
            Dim objTemp2 As DataObjectV23_Dev.UserAuth.Parameter.CTrackSetting = Nothing

            Dim objRet As DataObjectV20_Dev.UserAuth.Parameter.CTrackSetting

            '一旦バージョン間で等しいものへ変換
            objTemp1 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth.CTrack.ConvertTrackSetting(objSrc, objTemp2)
            'V20へ変換
            objRet = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.ConvertTrackSetting(objTemp1, dest)

            ' dest is ByRef in this method and is handed to the V23toV20 stage; the object
            ' returned is the result of that stage.
            Return objRet
        End Function

        ''' <summary>
        ''' TrackIDの機能カウントデータブジェクトを変換する。
        ''' </summary>
        ''' <param name="source">変換元データブジェクト</param>
        ''' <param name="dest">変換先データブジェクト</param>
        ''' <returns>変換後データブジェクト</returns>
        ''' <remarks>
        ''' </remarks>
        Public Shared Function ConvertTypeCounter(ByVal source As DataObjectV30_Dev.UserAuth.Parameter.CTypeCounter, ByRef dest As DataObjectV20_Dev.UserAuth.Parameter.CTypeCounter) As DataObjectV20_Dev.UserAuth.Parameter.CTypeCounter

            ' Per-function counters follow the same two stages, with the intermediate kept only in
            ' objTemp1.
            Dim objSrc As DataObjectV30_Dev.UserAuth.Parameter.CTypeCounter = source
            Dim objTemp1 As DataObjectV23_Dev.UserAuth.Parameter.CTypeCounter
            Dim objTemp2 As DataObjectV23_Dev.UserAuth.Parameter.CTypeCounter = Nothing

            Dim objRet As DataObjectV20_Dev.UserAuth.Parameter.CTypeCounter


            '一旦バージョン間で等しいものへ変換
            objTemp1 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth.CTrack.ConvertTypeCounter(objSrc, objTemp2)
            'V20へ変換
            objRet = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.ConvertTypeCounter(objTemp1, dest)


            Return objRet
        End Function

        ''' <summary>
        ''' TrackIDの排紙先毎の回数取得データブジェクトを変換する。
        ''' </summary>
        ''' <param name="source">変換元データブジェクト</param>
        ''' <param name="dest">変換先データブジェクト</param>
        ''' <returns>変換後データブジェクト</returns>
        ''' <remarks>
        ''' </remarks>
        Public Shared Function ConvertSizeCounter(ByVal source As DataObjectV30_Dev.UserAuth.Parameter.CSizeCounter, ByRef dest As DataObjectV20_Dev.UserAuth.Parameter.CSizeCounter) As DataObjectV20_Dev.UserAuth.Parameter.CSizeCounter

            ' Per-output-destination counters use the same route, again starting the V23
            ' destination as Nothing.
            Dim objSrc As DataObjectV30_Dev.UserAuth.Parameter.CSizeCounter = source
            Dim objTemp1 As DataObjectV23_Dev.UserAuth.Parameter.CSizeCounter
            Dim objTemp2 As DataObjectV23_Dev.UserAuth.Parameter.CSizeCounter = Nothing

            Dim objRet As DataObjectV20_Dev.UserAuth.Parameter.CSizeCounter


            '一旦バージョン間で等しいものへ変換
            objTemp1 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth.CTrack.ConvertSizeCounter(objSrc, objTemp2)
            'V20へ変換
            objRet = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.ConvertSizeCounter(objTemp1, dest)


            ' The counter returned comes from the V23toV20 stage and is built only from the V23
            ' intermediate.
            Return objRet
        End Function


    End Class

End Namespace
