' Converts track info collections, single track entries, track settings, and type and size
' counters from V34 to V23. Every method is a two-stage chain. The V34 value is first converted to
' V30 by V34toV30.UserAuth.CTrack, and that result goes to the same-named V30toV23.UserAuth.CTrack
' method, whose return value becomes the result. No state is kept between calls, so the methods
' can be called in any order.
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth
Imports V34 = DRADEVIO.bt.psa.v4.DataObjectV34

Namespace V34toV23.UserAuth
    Public Class CTrack

        Public Shared Function CreateCollection(ByVal sourceList As V34.Device.UserAuth.CTrackInfoCollection) As V2.DataObjectV23.Device.UserAuth.CTrackInfoCollection
            CreateCollection = V30toV23.UserAuth.CTrack.CreateCollection(V34toV30.UserAuth.CTrack.CreateCollection(sourceList))
        End Function
        Public Shared Function MoveCollection(ByVal sourceList As V34.Device.UserAuth.CTrackInfoCollection, ByRef destList As V2.DataObjectV23.Device.UserAuth.CTrackInfoCollection, ByVal intStartIndex As Integer) As Integer
            ' The whole V34 list is first turned into a new V30 collection with CreateCollection.
            ' Only the V23 stage inserts into destList starting at intStartIndex, and its Integer
            ' result is returned unchanged.
            MoveCollection = V30toV23.UserAuth.CTrack.MoveCollection(V34toV30.UserAuth.CTrack.CreateCollection(sourceList), destList, intStartIndex)
        End Function
        Public Shared Function ConvertItem(ByVal source As V34.Device.UserAuth.CTrackInfo, ByVal dest As V2.DataObjectV23.Device.UserAuth.CTrackInfo) As V2.DataObjectV23.Device.UserAuth.CTrackInfo

            ' Nothing is passed as the V30 target, so the intermediate object never touches the
            ' caller's dest. Only the V23 stage receives dest.
            ConvertItem = V30toV23.UserAuth.CTrack.ConvertItem(V34toV30.UserAuth.CTrack.ConvertItem(source, Nothing), dest)

        End Function

        Public Shared Function ConvertTrackSetting(ByVal source As V34.Device.UserAuth.Parameter.CTrackSetting, ByRef dest As v2.DataObjectV23.Device.UserAuth.Parameter.CTrackSetting) As V2.DataObjectV23.Device.UserAuth.Parameter.CTrackSetting

            ' dest is ByRef here, so if the V23 stage assigns a new object to the argument, the
            ' caller's variable sees it as well as the return value.
            ConvertTrackSetting = V30toV23.UserAuth.CTrack.ConvertTrackSetting(V34toV30.UserAuth.CTrack.ConvertTrackSetting(source, Nothing), dest)
        End Function
        Public Shared Function ConvertTypeCounter(ByVal source As V34.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter) As V2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter
            '実機上ですべての項目が管理されているため追加項目はデフォルト値が設定されている。
            ConvertTypeCounter = V30toV23.UserAuth.CTrack.ConvertTypeCounter(V34toV30.UserAuth.CTrack.ConvertTypeCounter(source, Nothing), dest)

        End Function
        Public Shared Function ConvertSizeCounter(ByVal source As V34.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter) As V2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter
            '実機上ですべての項目が管理されているため追加項目はデフォルト値が設定されている。
            ConvertSizeCounter = V30toV23.UserAuth.CTrack.ConvertSizeCounter(V34toV30.UserAuth.CTrack.ConvertSizeCounter(source, Nothing), dest)

        End Function
    End Class
End Namespace
