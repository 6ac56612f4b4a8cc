' Converts v2 user-tracking data to v4.0.1, covering track-info collections, single track entries,
' track settings and the type and size counters. Each method hands its input to the V20toV23
' converter and passes that result to V23toV30. It then returns what V30toV401 produces, so all
' field mapping is done in those step converters. Collections can be built new through
' CreateCollection or handed with an existing v4.0.1 collection and start index to MoveCollection.
Option Strict On
Option Explicit On
Option Compare Binary
Imports System.Runtime.InteropServices.Marshal
Imports DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity
Imports DRADEVIO.bt.psa.v2.DataObjectv23
Imports DRADEVIO.bt.psa.v2.DataObject
Imports DRADEVIO.bt.psa.v3.DataObjectV30
Imports DRADEVIO.bt.psa.v4.DataObjectV401
Namespace V20toV401.UserAuth
    ''<summary>
    '' 変換CLS(V2⇒V4.0)
    ''</summary>
    Public Class CTrack

#Region "CTrackInfoCollection"
        ' <summary>
        ' CTrackInfoCollectionの作成(V4)についての変換
        '</summary>
        '<param name="sourceList">変換するCTrackInfoCollection(V2)</param>
        '<returns>作成されたCTrackInfoCollection(V4)についてreturn</returns>
        Public Shared Function CreateCollection(ByVal sourceList As v2.DataObject.Device.UserAuth.CTrackInfoCollection) As DataObjectV401.Device.UserAuth.CTrackInfoCollection
            ' Each step returns a collection that becomes the input of the next, and the v4.0.1
            ' collection from the last step is the result.
            Return V30toV401.UserAuth.CTrack.CreateCollection(V23toV30.UserAuth.CTrack.CreateCollection(V20toV23.UserAuth.CTrack.CreateCollection(sourceList)))
        End Function

        ' <summary>
        '' CTrackInfoCollectionの中に(V2)のitemデータを入れるための変換
        ''</summary>
        '' <param name="sourceList">変換するCTrackInfoCollection(V2)</param>
        '' <param name="intStartIndex">スタートインデックス</param>
        ''<returns>0:成功 以外:失敗</returns>
        Public Shared Function MoveCollection(ByVal sourceList As v2.DataObject.Device.UserAuth.CTrackInfoCollection, _
                                                    ByRef destList As DataObjectV401.Device.UserAuth.CTrackInfoCollection, _
                                                    ByVal intStartIndex As Integer) As Integer
            ' Only the last step is a move. The v2 list is first rebuilt as v2.3 and then v3.0
            ' collections, and V30toV401 MoveCollection is then given destList and intStartIndex,
            ' with its integer result returned unchanged.
            Return V30toV401.UserAuth.CTrack.MoveCollection(V23toV30.UserAuth.CTrack.CreateCollection(V20toV23.UserAuth.CTrack.CreateCollection(sourceList)), destList, intStartIndex)
        End Function
#End Region

        ' <summary>
        ' CTrackInfo(V2)のデータを取得する
        '</summary>
        '<param name="source">変換するCTrackInfo(V2)</param>
        '<returns>変換後のCTrackInfo(V4)</returns>
        Public Shared Function ConvertItem(ByVal source As v2.DataObject.Device.UserAuth.CTrackInfo, ByVal dest As DataObjectV401.Device.UserAuth.CTrackInfo) As DataObjectV401.Device.UserAuth.CTrackInfo
            ' Here dest is taken ByVal, unlike in the sibling converters, so if the final step
            ' reassigns it the caller's variable is not rebound, and the converted entry has to be
            ' read from the return value.
            Return V30toV401.UserAuth.CTrack.ConvertItem(V23toV30.UserAuth.CTrack.ConvertItem(V20toV23.UserAuth.CTrack.ConvertItem(source, Nothing), Nothing), dest)
        End Function
        ' <summary>
        '' Track Setting(V2)のデータを取得する
        ''</summary>
        '' <param name="source">変換するCTrackSetting(V2)</param>
        ''<returns>変換後のCTrackSetting(V4)</returns>
        Public Shared Function ConvertTrackSetting(ByVal source As v2.DataObject.Device.UserAuth.Parameter.CTrackSetting, _
                                                    ByRef dest As DataObjectV401.Device.UserAuth.Parameter.CTrackSetting) _
                                                            As DataObjectV401.Device.UserAuth.Parameter.CTrackSetting
            ' Track settings use the same chain, with Nothing as the destination for the v2.3 and
            ' v3.0 results and the caller's dest passed by reference for the v4.0.1 result.
            Return V30toV401.UserAuth.CTrack.ConvertTrackSetting(V23toV30.UserAuth.CTrack.ConvertTrackSetting(V20toV23.UserAuth.CTrack.ConvertTrackSetting(source, Nothing), Nothing), dest)
        End Function

        ' <summary>
        ' Type Counter(V2)のデータを取得する
        '</summary>
        '<param name="source">変換するCTypeCounter(V2)</param>
        '<returns>変換後のCTypeCounter(V4)</returns>
        Public Shared Function ConvertTypeCounter(ByVal source As v2.DataObject.Device.UserAuth.Parameter.CTypeCounter, _
                                                    ByRef dest As DataObjectV401.Device.UserAuth.Parameter.CTypeCounter) _
                                                            As DataObjectV401.Device.UserAuth.Parameter.CTypeCounter
            ' Type counters follow the same three-step pattern with no checks of their own, so a
            ' Nothing source is passed straight on to the V20toV23 converter.
            Return V30toV401.UserAuth.CTrack.ConvertTypeCounter(V23toV30.UserAuth.CTrack.ConvertTypeCounter(V20toV23.UserAuth.CTrack.ConvertTypeCounter(source, Nothing), Nothing), dest)
        End Function
        ' <summary>
        '' Size Counter(V2)のデータを取得する
        ''</summary>
        '' <param name="source">変換するCSizeCounter(V2)</param>
        ''<returns>変換後のCSizeCounter(V4)</returns>
        Public Shared Function ConvertSizeCounter(ByVal source As v2.DataObject.Device.UserAuth.Parameter.CSizeCounter, _
                                                    ByRef dest As DataObjectV401.Device.UserAuth.Parameter.CSizeCounter) _
                                                            As DataObjectV401.Device.UserAuth.Parameter.CSizeCounter
            ' Size counters are converted the same way, and the returned object is the one from
            ' V30toV401 ConvertSizeCounter.
            Return V30toV401.UserAuth.CTrack.ConvertSizeCounter(V23toV30.UserAuth.CTrack.ConvertSizeCounter(V20toV23.UserAuth.CTrack.ConvertSizeCounter(source, Nothing), Nothing), dest)
        End Function



    End Class

End Namespace
