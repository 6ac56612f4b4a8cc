' Converts track information and the restriction counter settings, by type and by paper size, from
' v2 to V30. Each method runs the v2 input through the V20toV23 CTrack method of the same name,
' then passes the V23 result, with any dest, to the V23toV30 CTrack method. MoveCollection instead
' converts the whole list first and leaves the choice of range to the second stage.
Namespace V20toV30.UserAuth
    ''' <summary>
    ''' No fields, and each method is a standalone pass-through, so the methods can be called in any
    ''' order.
    ''' </summary>
    Public Class CTrack

        ''' <summary>
        ''' CTrackInfoCollectionへの変換
        ''' </summary>
        ''' <param name="sourceList">変換元のCTrackInfoCollectionオブジェクト</param>
        ''' <returns>変換後のCTrackInfoCollectionオブジェクト</returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfoCollection) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfoCollection

            ' The two stages are nested in one expression, so the V23 collection is never stored.
            ' MoveCollection, by contrast, keeps it in a local.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.CreateCollection( _
                DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CTrack.CreateCollection(sourceList))

        End Function

        ''' <summary>
        ''' 指定範囲のCTrackInfoオブジェクトを引数のコレクションに移し変える
        ''' </summary>
        ''' <param name="sourceList">取得元のCTrackInfoを格納したコレクション</param>
        ''' <param name="destList">移し変え先のCTrackInfoを格納するコレクション</param>
        ''' <param name="intStartIndex">取得元の列挙開始位置</param>
        ''' <returns>以下の場合はInteger.Minvalueを返す
        ''' ・取得元のインデックスが範囲外
        ''' １件も取得できなかった場合は取得元の列挙開始位置を返す
        ''' 1件でも取得されれば、取得元の最後に取得された位置のインデックスを返す</returns>
        ''' <remarks></remarks>
        Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfoCollection, _
                                              ByRef destList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfoCollection, _
                                              ByVal intStartIndex As Integer _
                                              ) As Integer
            'データ取得元
            Dim objDest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfoCollection
            'V30に変換してから返す

            objDest = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CTrack.CreateCollection(sourceList)
            ' The whole sourceList goes to the first stage whatever the start index. The V23toV30
            ' stage then applies intStartIndex to that full intermediate collection and fills
            ' destList. Its return value comes back unchanged.
            MoveCollection = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.MoveCollection(objDest, destList, intStartIndex)

        End Function


        ''' <summary>
        ''' CTrackInfoへの変換
        ''' </summary>
        ''' <param name="source">変換元のCTrackInfoオブジェクト</param>
        ''' <param name="dest">Nothingが渡されてくるパラメータ</param>
        ''' <returns>変換後のCTrackInfoオブジェクト</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfo, ByVal dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfo) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfo

            ' dest is declared ByVal here, unlike the other methods, so the caller gets the result
            ' only through the return value. If the callee reassigns dest, the caller's variable
            ' is not changed.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.ConvertItem( _
            DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CTrack.ConvertItem(source, Nothing), dest)


        End Function

        ''' <summary>
        ''' 機能制限設定 タイプ別カウンタ設定
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTrackSetting(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTrackSetting, _
                                                   ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTrackSetting _
                                                   ) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTrackSetting

            ' The first stage always gets Nothing for dest, so it builds its own V23 setting. The
            ' caller's dest goes only to the V23toV30 step.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.ConvertTrackSetting( _
                    DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CTrack.ConvertTrackSetting(source, Nothing), dest)

        End Function

        ''' <summary>
        ''' 機能制限設定 タイプ別
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTypeCounter(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter, _
                                                  ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter _
                                                  ) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter

            ' The by-type counter goes through the same two-stage chain on its own, without
            ' converting the enclosing setting.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.ConvertTypeCounter( _
                    DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CTrack.ConvertTypeCounter(source, Nothing), dest)

        End Function


        ''' <summary>
        ''' 機能制限設定 用紙サイズ別
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertSizeCounter(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter, _
                                                  ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter _
                                                  ) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter

            ' The paper-size counter follows the same chain, with CSizeCounter types at every
            ' stage.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.ConvertSizeCounter( _
                    DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CTrack.ConvertSizeCounter(source, Nothing), dest)

        End Function

    End Class
End Namespace
