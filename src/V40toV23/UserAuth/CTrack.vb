' Converts user-authentication track data from V4.0 to V2.3 objects: whole collections,
' collections from a start index, single tracks, track settings, type counters and size counters.
' Every method runs the same chain, in which the V40toV30 CTrack converter builds a V3.0
' intermediate and the V30toV23 CTrack converter turns it into the V2.3 result. The intermediates
' are local to each call and no state is shared, so the methods can be called in any order. The
' field mapping lives entirely in the two chained classes.
Imports DRADEVIO.bt.psa.v4.DataObjectV40
Imports V40UserAuth = DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth
Imports V40UserAuthParam = DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter
Imports V23UserAuth = DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth
Imports V23UserAuthParam = DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter
Imports V30UserAuth = DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth
Imports V30UserAuthParam = DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter

Namespace V40toV23.UserAuth
    ''' <summary>
    ''' トラックデータオブジェクトの変換を行うクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CTrack

        ''' <summary>
        ''' [V231]コレクション単位でV4.0DO→V2.3DOへ変換するメソッドです
        ''' </summary>
        ''' <param name="sourceList">V4.0適用コレクション ※Incomingになります。</param>
        ''' <returns>V2.3適用コレクション ※Outgoingになります。</returns>
        ''' <remarks>V3.0DOを経由して変換します</remarks>
        Public Shared Function CreateCollection(ByVal sourceList As V40UserAuth.CTrackInfoCollection) As V23UserAuth.CTrackInfoCollection
            ' The V3.0 collection is built in full before the V2.3 step runs, so the whole source
            ' list is converted twice and held in memory twice at once.
            Dim v4v3 As V30UserAuth.CTrackInfoCollection = V40toV30.UserAuth.CTrack.CreateCollection(sourceList)
            Return V30toV23.UserAuth.CTrack.CreateCollection(v4v3)
        End Function

        ''' <summary>
        ''' [V231]コレクション単位でV4.0DO→V2.3DOへの変換を開始インデックスを指定して変換するメソッドです
        ''' </summary>
        ''' <param name="sourceList">V4.0適用コレクション ※Incomingになります。</param>
        ''' <param name="destList">V2.3適用コレクション ※Outgoingになります。</param>
        ''' <param name="intStartIndex">変換する開始インデックス</param>
        ''' <returns>変換したアイテム数</returns>
        ''' <remarks>V3.0DOを経由して変換します</remarks>
        Public Shared Function MoveCollection(ByVal sourceList As V40UserAuth.CTrackInfoCollection, ByRef destList As V23UserAuth.CTrackInfoCollection, ByVal intStartIndex As Integer) As Integer
            ' The start index is not applied here. All of sourceList is converted to V3.0 first,
            ' and V30toV23 then applies intStartIndex to that intermediate collection, so the
            ' index counts positions in the converted list.
            Dim v4v3 As V30UserAuth.CTrackInfoCollection = V40toV30.UserAuth.CTrack.CreateCollection(sourceList)
            ' The item count returned is whatever V30toV23 MoveCollection reports. destList is
            ' passed ByRef, so a collection that method creates or replaces reaches the caller.
            Return V30toV23.UserAuth.CTrack.MoveCollection(v4v3, destList, intStartIndex)
        End Function

        ''' <summary>
        ''' [V231]V4.0DOからV2.3DOへ変換するメソッドです。
        ''' </summary>
        ''' <param name="source">V4.0適用データオブジェクト ※Incomingになります。</param>
        ''' <param name="dest">V2.3適用データオブジェクト ※Outgoingになります。</param>
        ''' <returns>変換を行ったデータオブジェクト ※Outgoingになります。</returns>
        Public Overloads Shared Function ConvertItem(ByVal source As V40UserAuth.CTrackInfo, ByVal dest As V23UserAuth.CTrackInfo) As V23UserAuth.CTrackInfo
            ' dest is ByVal here, unlike the other single-object methods. If the V30toV23 step
            ' replaces it, the caller's variable is not updated, so callers must use the returned
            ' object.
            Dim v4v3 As V30UserAuth.CTrackInfo = V40toV30.UserAuth.CTrack.ConvertItem(source, Nothing)
            Dim v2v3 As V23UserAuth.CTrackInfo = V30toV23.UserAuth.CTrack.ConvertItem(v4v3, dest)
            Return v2v3
        End Function

        ''' <summary>
        ''' [V231]トラックセッティングデータオブジェクトの変換を行うメソッドです
        ''' </summary>
        ''' <param name="source">V4.0Track Setting ※Incomingになります。</param>
        ''' <param name="dest">V2.3Track Setting ※Outgoingになります。</param>
        ''' <returns>変換を行ったデータオブジェクト ※Outgoingになります。</returns>
        Public Overloads Shared Function ConvertTrackSetting(ByVal source As V40UserAuthParam.CTrackSetting, ByRef dest As V23UserAuthParam.CTrackSetting) As V23UserAuthParam.CTrackSetting
            Dim s30 As V30UserAuthParam.CTrackSetting
            ' Passing Nothing lets the V40toV30 step supply the V3.0 track setting. Only the final
            ' V2.3 object is written back through dest.
            s30 = V40toV30.UserAuth.CTrack.ConvertTrackSetting(source, Nothing)
            Return V30toV23.UserAuth.CTrack.ConvertTrackSetting(s30, dest)

        End Function

        ''' <summary>
        ''' [V231]タイプカウンタデータオブジェクトの変換を行うメソッドです
        ''' </summary>
        ''' <param name="source">V4.0Type Counter ※Incomingになります。</param>
        ''' <param name="destination">V2.3Type Counter ※Outgoingになります。</param>
        ''' <returns>変換を行ったデータオブジェクト ※Outgoingになります。</returns>
        Public Overloads Shared Function ConvertTypeCounter(ByVal source As V40UserAuthParam.CTypeCounter, _
                                                             ByRef destination As V23UserAuthParam.CTypeCounter) As V23UserAuthParam.CTypeCounter

            ' s40 only renames source. The counter goes through the same V4.0→V3.0→V2.3 chain, and
            ' destination is passed ByRef to the final step so its assignment reaches the caller.
            Dim s40 As V40UserAuthParam.CTypeCounter = source
            Dim d23 As V23UserAuthParam.CTypeCounter
            Dim s30 As V30UserAuthParam.CTypeCounter
            s30 = V40toV30.UserAuth.CTrack.ConvertTypeCounter(s40, Nothing)
            d23 = V30toV23.UserAuth.CTrack.ConvertTypeCounter(s30, destination)

            Return d23
        End Function

        ''' <summary>
        ''' [V231]サイズカウンタデータオブジェクトの変換を行うメソッドです
        ''' </summary>
        ''' <param name="source">V4.0Size Counter ※Incomingになります。</param>
        ''' <param name="destination">V2.3Size Counter ※Outgoingになります。</param>
        ''' <returns>変換を行ったデータオブジェクト ※Outgoingになります。</returns>
        Public Overloads Shared Function ConvertSizeCounter(ByVal source As V40UserAuthParam.CSizeCounter, _
                                                             ByRef destination As V23UserAuthParam.CSizeCounter) As V23UserAuthParam.CSizeCounter

            ' The size counter follows the same chain and the same ByRef handoff as
            ' ConvertTypeCounter.
            Dim s40 As V40UserAuthParam.CSizeCounter = source
            Dim d23 As V23UserAuthParam.CSizeCounter
            Dim s30 As V30UserAuthParam.CSizeCounter
            s30 = V40toV30.UserAuth.CTrack.ConvertSizeCounter(s40, Nothing)
            d23 = V30toV23.UserAuth.CTrack.ConvertSizeCounter(s30, destination)

            Return d23
        End Function

    End Class
End Namespace
