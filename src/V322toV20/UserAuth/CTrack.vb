' Converts user authentication track data from V3.2.2 to V2.0: whole track collections, a
' collection moved into an existing list, single track entries, and the track setting, type
' counter and size counter parameters. Every method takes the same path, V3.2.2 to V4.0, then V4.0
' to V2.3, then V2.3 to V2.0, and each hop consumes the previous hop's return value. The
' intermediate hops are given Nothing as their destination, so only the last hop receives the
' caller's object. The class keeps no state between calls.
Option Explicit On
Option Strict On

Imports DRADEVIO.bt.psa.v2
Imports DataObjectV2 = DRADEVIO.bt.psa.v2.DataObject

Namespace V322toV20.UserAuth

#Region "CTrack"
    ' ************************************************************************
    '         ClassName            CTrack
    '         Create               2007.10.28
    '         Update               2007.10.28
    '         Contents             トラックデータに関する操作変換クラス
    ' *************************************************************************

    Public Class CTrack

#Region "CTrack COllection"
        ''' <summary>
        ''' 認証のトラックデータコレクションをV3.2.2からV2.3に変換し⇒V2.0に変換します. 
        ''' </summary>
        ''' <param name="sourceList">V3.2.2のトラックデータコレクション.</param>
        ''' <returns>V2.0のトラックデータコレクション.</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function CreateCollection(ByVal sourceList As DataObjectV322.Device.UserAuth.CTrackInfoCollection) As DataObjectV2.Device.UserAuth.CTrackInfoCollection

            Dim ret As DataObjectV2.Device.UserAuth.CTrackInfoCollection
            Dim car As DataObjectV23.Device.UserAuth.CTrackInfoCollection

            ' The V3.2.2 list is fully converted to V4.0 and then to V2.3 before the V2.0
            ' collection is built from it.
            car = V40toV23.UserAuth.CTrack.CreateCollection(V322toV40.UserAuth.CTrack.CreateCollection(sourceList))
            ret = DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.CreateCollection(car)

            Return ret
        End Function

        ''' <summary>
        ''' 認証のトラックデータコレクションをV3.2.2からV2.3に変換し⇒V2.0に変換します. 
        ''' </summary>
        ''' <param name="sourceList">V3.2.2のトラックデータコレクション.</param>
        ''' <param name="destList">V2.0のトラックデータコレクション.</param>
        ''' <returns>追加したデータ数.</returns>
        ''' <remarks>追加したデータ数を返します.</remarks>
        Public Overloads Shared Function MoveCollection(ByVal sourceList As DataObjectV322.Device.UserAuth.CTrackInfoCollection, ByRef destList As DataObjectV2.Device.UserAuth.CTrackInfoCollection, ByVal intStartIndex As Integer) As Integer

            Dim ret As Integer
            Dim car As DataObjectV23.Device.UserAuth.CTrackInfoCollection

            ' The whole source list is converted to V2.3 first, so nothing is placed in destList
            ' until the final hop runs.
            car = V40toV23.UserAuth.CTrack.CreateCollection(V322toV40.UserAuth.CTrack.CreateCollection(sourceList))
            ' The V2.0 MoveCollection decides where entries land from intStartIndex and what count
            ' is returned. This method passes intStartIndex through without checking it.
            ret = DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.MoveCollection(car, destList, intStartIndex)

            Return ret
        End Function

#End Region

#Region "Convert Item"
        ''' <summary>
        ''' トラック情報をV3.2.2からV2.3に変換し⇒V2.0に変換します.
        ''' </summary>
        ''' <param name="source">V3.2.2のトラック情報.</param>
        ''' <param name="dest">V2.0のトラック情報.</param>
        ''' <returns>V2.0のトラック情報.</returns>
        '''<remarks></remarks>
        Public Overloads Shared Function ConvertItem(ByVal source As DataObjectV322.Device.UserAuth.CTrackInfo, ByVal dest As DataObjectV2.Device.UserAuth.CTrackInfo) As DataObjectV2.Device.UserAuth.CTrackInfo

            Dim ret As DataObjectV2.Device.UserAuth.CTrackInfo
            Dim car As DataObjectV23.Device.UserAuth.CTrackInfo

            ' Both intermediate hops are handed Nothing as their destination, so no caller object
            ' is involved in the V4.0 or V2.3 conversion.
            car = V40toV23.UserAuth.CTrack.ConvertItem(V322toV40.UserAuth.CTrack.ConvertItem(source, Nothing), Nothing)
            ' Here dest is declared ByVal, unlike in the parameter methods below, so callers
            ' should take the result from the return value rather than expect their own variable
            ' to change.
            ret = DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.ConvertItem(car, dest)

            Return ret
        End Function
#End Region


#Region "Convert TrackSetting"
        ''' <summary>
        ''' ユーザー認証のトラック情報要素をV3.2.2からV2.3に変換し⇒V2.0に変換します.
        ''' </summary>
        ''' <param name="source">V3.2.2のトラック情報要素.</param>
        ''' <param name="dest">V2.0のトラック情報要素.</param>
        ''' <returns>V2.0のトラック情報要素.</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTrackSetting _
            ( _
            ByVal source As DataObjectV322.Device.UserAuth.Parameter.CTrackSetting, _
            ByRef dest As DataObjectV2.Device.UserAuth.Parameter.CTrackSetting _
            ) As DataObjectV2.Device.UserAuth.Parameter.CTrackSetting

            Dim ret As DataObjectV2.Device.UserAuth.Parameter.CTrackSetting
            Dim car As DataObjectV23.Device.UserAuth.Parameter.CTrackSetting

            ' The track setting parameter goes through the same three-hop order as a whole track
            ' entry.
            car = V40toV23.UserAuth.CTrack.ConvertTrackSetting(V322toV40.UserAuth.CTrack.ConvertTrackSetting(source, Nothing), Nothing)
            ' The caller's ByRef dest is forwarded only to this last hop, and the V2.0 converter
            ' determines how it is used.
            ret = DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.ConvertTrackSetting(car, dest)

            Return ret
        End Function
#End Region

#Region "Convert TypeCounter"
        ''' <summary>
        ''' カウンター情報要素をV3.2.2からV2.3に変換し⇒V2.0に変換します.
        ''' </summary>
        ''' <param name="source">V3.2.2のカウンター情報要素.</param>
        ''' <param name="dest">V2.0のカウンター情報要素.</param>
        ''' <returns>V2.0のカウンター情報要素.</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTypeCounter _
            ( _
            ByVal source As DataObjectV322.Device.UserAuth.Parameter.CTypeCounter, _
            ByRef dest As DataObjectV2.Device.UserAuth.Parameter.CTypeCounter _
            ) As DataObjectV2.Device.UserAuth.Parameter.CTypeCounter

            Dim ret As DataObjectV2.Device.UserAuth.Parameter.CTypeCounter
            Dim car As DataObjectV23.Device.UserAuth.Parameter.CTypeCounter

            ' Because the calls are nested, the V4.0 counter conversion always completes before
            ' the V2.3 one starts.
            car = V40toV23.UserAuth.CTrack.ConvertTypeCounter(V322toV40.UserAuth.CTrack.ConvertTypeCounter(source, Nothing), Nothing)
            ' As in the other parameter methods, the caller's dest is seen only by the V2.0 hop.
            ret = DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.ConvertTypeCounter(car, dest)

            Return ret

        End Function
#End Region

#Region "Convert SizeCounter"
        ''' <summary>
        ''' サイズコレクション要素をV3.2.2からV2.3に変換し⇒V2.0に変換します.
        ''' </summary>
        ''' <param name="source">V3.2.2のサイズコレクション要素.</param>
        ''' <param name="dest">V2.0のサイズコレクション要素.</param>
        ''' <returns>V2.0のサイズコレクション要素.</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertSizeCounter _
            ( _
            ByVal source As DataObjectV322.Device.UserAuth.Parameter.CSizeCounter, _
            ByRef dest As DataObjectV2.Device.UserAuth.Parameter.CSizeCounter _
            ) As DataObjectV2.Device.UserAuth.Parameter.CSizeCounter

            Dim ret As DataObjectV2.Device.UserAuth.Parameter.CSizeCounter
            Dim car As DataObjectV23.Device.UserAuth.Parameter.CSizeCounter

            ' Size counters follow the identical chain. If an earlier hop throws, no later hop
            ' runs and the exception reaches the caller.
            car = V40toV23.UserAuth.CTrack.ConvertSizeCounter(V322toV40.UserAuth.CTrack.ConvertSizeCounter(source, Nothing), Nothing)
            ' The V2.0 hop's result is passed back unchanged, with no further checks here.
            ret = DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.ConvertSizeCounter(car, dest)

            Return ret

        End Function
#End Region

    End Class

#End Region

End Namespace
