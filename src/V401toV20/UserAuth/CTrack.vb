' Converts V4.0.1 track data to V2.0: track info collections, single track entries, track
' settings, and type and size counters. Each value runs through the V4.0.1-to-V3.0 converter, then
' V3.0-to-V2.3, then V2.3-to-V2.0. The methods are shared and keep no state, so they can be called
' in any order. Where an inner stage takes a destination it is given Nothing, and the caller's
' destination object or list reaches only the last stage.
Namespace V401toV20.UserAuth
    Public Class CTrack
        ''' <summary>
        ''' TrackInfoのコレクション作成処理
        ''' </summary>
        ''' <param name="sourceList"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection _
            (ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CTrackInfoCollection) _
            As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfoCollection

            Dim value23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfoCollection
            ' The V3.0 collection goes straight into the V2.3 converter; this method stores
            ' neither intermediate collection.
            value23 = V30toV23.UserAuth.CTrack.CreateCollection(V401toV30.UserAuth.CTrack.CreateCollection(sourceList))

            Return DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.CreateCollection(value23)

        End Function

        Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CTrackInfoCollection _
            , ByRef destList As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfoCollection _
            , ByVal intStartIndex As Integer _
        ) As Integer

            Dim value23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfoCollection
            ' The whole sourceList is converted through the two inner stages with
            ' CreateCollection. destList and intStartIndex are used only by the final
            ' MoveCollection, whose integer result is returned unchanged.
            value23 = V30toV23.UserAuth.CTrack.CreateCollection(V401toV30.UserAuth.CTrack.CreateCollection(sourceList))

            Return DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.MoveCollection(value23, destList, intStartIndex)

        End Function

        ''' <summary>
        ''' Unlike the other single-item converters here, dest is ByVal. If the final stage replaces
        ''' it, the caller's variable is not updated, and the new object is available only as the
        ''' return value.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CTrackInfo _
            , ByVal dest As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfo) As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfo

            Dim value23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfo
            ' The V3.0 result is passed directly into the V2.3 converter without a local, with
            ' Nothing as each inner destination.
            value23 = V30toV23.UserAuth.CTrack.ConvertItem(V401toV30.UserAuth.CTrack.ConvertItem(source, Nothing), Nothing)

            Return DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.ConvertItem(value23, dest)

        End Function

        ''' <summary>
        ''' TrackSettingの変換処理
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTrackSetting _
            (ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTrackSetting _
            , ByRef dest As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTrackSetting _
            ) As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTrackSetting

            Dim value As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTrackSetting
            ' The V3.0 result is held in value and the V2.3 result in value23. dest is ByRef here
            ' and is passed on only to the last call.
            value = V401toV30.UserAuth.CTrack.ConvertTrackSetting(source, Nothing)

            Dim value23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTrackSetting
            value23 = V30toV23.UserAuth.CTrack.ConvertTrackSetting(value, Nothing)

            Return DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.ConvertTrackSetting(value23, dest)

        End Function

        ''' <summary>
        ''' TypeCounterの変換処理
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTypeCounter _
            (ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter _
            , ByRef dest As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter _
            ) As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter

            Dim value As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter
            ' Type counters follow the same three-stage chain as track settings, through the
            ' CTrack converter at every stage.
            value = V401toV30.UserAuth.CTrack.ConvertTypeCounter(source, Nothing)

            Dim value23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter
            value23 = V30toV23.UserAuth.CTrack.ConvertTypeCounter(value, Nothing)

            Return DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.ConvertTypeCounter(value23, dest)

        End Function

        ''' <summary>
        ''' SizeCounterの変換処理
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertSizeCounter _
            (ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter _
            , ByRef dest As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter _
            ) As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter

            Dim value As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter
            ' Size counters use the identical chain; the V2.0 stage sees only value23 and dest, so
            ' a field an inner stage does not carry cannot reach the result from the source.
            value = V401toV30.UserAuth.CTrack.ConvertSizeCounter(source, Nothing)

            Dim value23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter
            value23 = V30toV23.UserAuth.CTrack.ConvertSizeCounter(value, Nothing)

            Return DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.ConvertSizeCounter(value23, dest)

        End Function

    End Class
End Namespace
