' Converts usage-tracking records from V23 to V401: collections of track entries, single entries,
' and the track setting and type and size counter parameters. Every method hands its V23 input to
' the same-named method of the V23toV30 UserAuth CTrack converter and passes the V30 result to the
' V30toV401 CTrack converter. The class keeps no state, and each intermediate lives only in a
' local variable.
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter

Namespace V23toV401.UserAuth
    ''' <summary>CTrack変換クラス</summary>
    ''' <remark></remark>
    Public Class CTrack

        ''' <summary>新データオブジェクトの一覧を作成します</summary>
        ''' <returns>作成した新データオブジェクトの一覧</returns>
        ''' <remark></remark>
        Public Shared Function CreateCollection(ByVal sourceList As CTrackInfoCollection) As bt.psa.v4.DataObjectV401.Device.UserAuth.CTrackInfoCollection

            Dim ret As bt.psa.v4.DataObjectV401.Device.UserAuth.CTrackInfoCollection

            ' The whole V23 track list becomes a new V30 collection first, and the V401 collection
            ' is built from that. If the first stage throws, no V401 collection is created.
            Dim dest As bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfoCollection = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.CreateCollection( _
                                                                                                                sourceList)


            ret = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV401.UserAuth.CTrack.CreateCollection(dest)

            Return ret
        End Function

        ''' <summary>コレクション(キー値とDevice から作成されたオブジェクトが入ったコレクション)を受け取り
        ''' コレクション(キー値とデータオブジェクトが入ったコレクション)に詰め替えします</summary>
        ''' <param name="sourceList"></param>
        ''' <param name="destList"></param>
        ''' <returns>コレクションの個数</returns>
        ''' <remark></remark>
        Public Shared Function MoveCollection(ByVal sourceList As CTrackInfoCollection, ByRef destList As bt.psa.v4.DataObjectV401.Device.UserAuth.CTrackInfoCollection, ByVal intStartIndex As Integer) As Integer
            Dim intRet As Integer
            ' No entries are moved in place here: a complete V30 collection is built with
            ' CreateCollection. Only the second stage writes into destList.
            Dim dest As bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfoCollection = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.CreateCollection( _
                                                                                    sourceList)


            ' destList and intStartIndex reach only the V30toV401 MoveCollection. The count it
            ' reports is returned unchanged.
            intRet = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV401.UserAuth.CTrack.MoveCollection(dest, destList, intStartIndex)
            Return intRet
        End Function


        ''' <summary>子クラスの形態に変換を行います</summary>
        ''' <param name="source">変換元となるデータオブジェクト</param>
        ''' <param name="dest">変換後となるデータオブジェクト格納先(Nothingの場合、生成して返します)</param>
        ''' <returns></returns>
        ''' <remark></remark>
        Public Shared Function ConvertItem( _
                ByVal source As CTrackInfo, _
                ByVal dest As bt.psa.v4.DataObjectV401.Device.UserAuth.CTrackInfo _
            ) As bt.psa.v4.DataObjectV401.Device.UserAuth.CTrackInfo

            Dim ret As bt.psa.v4.DataObjectV401.Device.UserAuth.CTrackInfo


            ' The first hop gets Nothing as its destination, so the V30 track entry is always
            ' produced by that converter rather than supplied by the caller.
            Dim dest1 As bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfo = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.ConvertItem(source, Nothing)

            ' dest is ByVal here, unlike the parameter converters below, so this method never
            ' reassigns the caller's variable. A caller that passes Nothing must use the returned
            ' entry.
            ret = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV401.UserAuth.CTrack.ConvertItem(dest1, dest)

            Return ret
        End Function


        Public Shared Function ConvertTrackSetting( _
            ByVal source As CTrackSetting, _
            ByRef dest As bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTrackSetting _
            ) As bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTrackSetting

            Dim ret As bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTrackSetting

            Dim param As CTrackSetting = source
            Dim dest1 As bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTrackSetting
            ' The track setting takes the same two hops: Nothing as the V30 destination, then the
            ' caller's ByRef dest for the V401 stage.
            dest1 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.ConvertTrackSetting(param, Nothing)
            ret = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV401.UserAuth.CTrack.ConvertTrackSetting(dest1, dest)

            Return ret
        End Function

        Public Shared Function ConvertTypeCounter( _
            ByVal source As CTypeCounter, _
            ByRef dest As bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter _
            ) As bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter

            Dim ret As bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter

            Dim param As CTypeCounter = source
            Dim dest1 As bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter
            ' The type counter is converted through the CTrack stage converters, matching the
            ' pattern of the setting above.
            dest1 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.ConvertTypeCounter(param, Nothing)
            ret = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV401.UserAuth.CTrack.ConvertTypeCounter(dest1, dest)

            Return ret
        End Function

        Public Shared Function ConvertSizeCounter( _
            ByVal source As CSizeCounter, _
            ByRef dest As bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter _
            ) As bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter
            Dim ret As bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter

            Dim param As CSizeCounter = source
            Dim dest1 As bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter
            ' The size counter follows the same order: V23 to a new V30 counter, then V30 to V401
            ' into the caller's dest, with that result returned.
            dest1 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.ConvertSizeCounter(param, Nothing)
            ret = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV401.UserAuth.CTrack.ConvertSizeCounter(dest1, dest)

            Return ret
        End Function
    End Class
End Namespace
