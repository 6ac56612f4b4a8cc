' Converts user-auth track data from the V20 data objects to V40 by chaining three existing
' converters: V20 to V23, then V23 to V30, then V30 to V40, with each stage's output feeding the
' next. Every method is shared and keeps no state, so calls need no particular order. Only the
' last stage receives the caller's destination object. The two earlier stages are given Nothing as
' their destination.
Imports DefV20 = DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth
Imports DefV23 = DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth
Imports DefV30 = DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth
Imports DefV40 = DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth

Imports ConvV20 = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CTrack
Imports ConvV23 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack
Imports ConvV30 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.UserAuth.CTrack


Namespace V20toV40.UserAuth
	''' <summary>
	''' CTrack ConvertClass
	''' </summary>
	Public Class CTrack
		''' <summary>
		''' コレクション変換
		''' </summary>
		''' <param name="sourceList"></param>
		''' <returns></returns>
		Public Shared Function CreateCollection(sourceList As DefV20.CTrackInfoCollection) As DefV40.CTrackInfoCollection

            ' The nesting runs innermost first. The V20 list becomes a V23 collection, then a V30
            ' collection, then a V40 collection, and the result is whatever the V30 to V40 stage
            ' returns.
            Return ConvV30.CreateCollection(ConvV23.CreateCollection(ConvV20.CreateCollection(sourceList)))

		End Function

		''' <summary>
		''' コレクション変換(マージ)
		''' </summary>
		''' <param name="sourceList"></param>
		''' <param name="destList"></param>
		''' <returns></returns>
		Public Shared Function MoveCollection(sourceList As DefV20.CTrackInfoCollection, ByRef destList As DefV40.CTrackInfoCollection, intStartIndex As Integer) As Integer

            ' Only the last step merges. The first two stages build intermediate collections with
            ' CreateCollection, and destList and intStartIndex reach only the V30 to V40
            ' MoveCollection, whose integer result is returned unchanged.
            Return ConvV30.MoveCollection(ConvV23.CreateCollection(ConvV20.CreateCollection(sourceList)), destList, intStartIndex)
		End Function

		''' <summary>
		''' アイテム変換
		''' </summary>
		''' <param name="source"></param>
		''' <param name="dest"></param>
		''' <returns></returns>
		Public Shared Function ConvertItem(source As DefV20.CTrackInfo, dest As DefV40.CTrackInfo) As DefV40.CTrackInfo
            ' Here dest is taken by value, unlike the other item methods, so a new object assigned
            ' to it inside the final stage never replaces the caller's variable; read the result
            ' from the return value.
            Return ConvV30.ConvertItem(ConvV23.ConvertItem(ConvV20.ConvertItem(source, Nothing), Nothing), dest)
		End Function

		''' <summary>
		''' TrackSetting コンバート
		''' </summary>
		''' <param name="source"></param>
		''' <param name="dest"></param>
		''' <returns></returns>
		Public Shared Function ConvertTrackSetting(source As DefV20.Parameter.CTrackSetting, ByRef dest As DefV40.Parameter.CTrackSetting) As DefV40.Parameter.CTrackSetting
            ' The track setting uses the same three-stage chain as ConvertItem, and the caller's
            ' dest goes only to the V30 to V40 call.
            Return ConvV30.ConvertTrackSetting(ConvV23.ConvertTrackSetting(ConvV20.ConvertTrackSetting(source, Nothing), Nothing), dest)
		End Function
		''' <summary>
		''' TypeCounter コンバート
		''' </summary>
		''' <param name="source"></param>
		''' <param name="dest"></param>
		''' <returns></returns>
		Public Shared Function ConvertTypeCounter(source As DefV20.Parameter.CTypeCounter, ByRef dest As DefV40.Parameter.CTypeCounter) As DefV40.Parameter.CTypeCounter
            ' The intermediate V23 and V30 type counters exist only as arguments to the next stage
            ' and are not kept.
            Return ConvV30.ConvertTypeCounter(ConvV23.ConvertTypeCounter(ConvV20.ConvertTypeCounter(source, Nothing), Nothing), dest)
		End Function
		''' <summary>
		''' SizeCounter コンバート
		''' </summary>
		''' <param name="source"></param>
		''' <param name="dest"></param>
		''' <returns></returns>
		Public Shared Function ConvertSizeCounter(source As DefV20.Parameter.CSizeCounter, ByRef dest As DefV40.Parameter.CSizeCounter) As DefV40.Parameter.CSizeCounter
            ' Size counters follow the identical chain, so a change to one stage order must be
            ' mirrored in every method of this class.
            Return ConvV30.ConvertSizeCounter(ConvV23.ConvertSizeCounter(ConvV20.ConvertSizeCounter(source, Nothing), Nothing), dest)
		End Function
	End Class
End Namespace
