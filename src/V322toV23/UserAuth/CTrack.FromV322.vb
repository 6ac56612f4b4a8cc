' Converts V322 device-usage-restriction (track) data, its settings and its type and size counters
' to V23 by routing every call through V40. Each function hands its V322 input to a
' V322toV40.UserAuth.CTrack function and passes that V40 result to the same-named V40toV23
' function, whose return value it returns. The V40 step has to run first because the V40toV23
' functions take V40 objects. The item-level functions give Nothing as the intermediate
' destination, so caller-supplied destinations reach only the second step.
Option Strict On
Option Explicit On

Imports DRADEVIO.bt.psa.v2.DataObjectV23
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v3.DataObjectV30
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v4
Imports DRADEVIO.bt.psa.v4.DataObjectV322
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v4.DataObjectV40
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter

Namespace V322toV23.UserAuth
	Public Class CTrack
		''' <summary>
		''' 認証機器利用制限コレクションを変換する
		''' </summary>
		''' <param name="sourceList">変換するコレクション</param>
		''' <returns>調整された認証機器利用制限コレクション</returns>
		''' <remarks></remarks>
		Public Shared Function CreateCollection(ByVal sourceList As v4.DataObjectV322.Device.UserAuth.CTrackInfoCollection) As v2.DataObjectV23.Device.UserAuth.CTrackInfoCollection
			Dim destList As v4.DataObjectV40.Device.UserAuth.CTrackInfoCollection
			destList = UnityToUnity.V322toV40.UserAuth.CTrack.CreateCollection(sourceList)
			' Neither sourceList nor the intermediate V40 list is checked for Nothing here; those
			' cases are left to the two converters.
			Return UnityToUnity.V40toV23.UserAuth.CTrack.CreateCollection(destList)
		End Function
		''' <summary>
		''' 機器認証の機器利用制限コレクションをINDEXの開始位置から設定する
		''' </summary>
		''' <param name="sourceList">設定元機器利用制限コレクション</param>
		''' <param name="destList">設定先機器利用制限コレクション</param>
		''' <param name="intStartIndex">空き領域への開始INDEX</param>
		''' <returns>空き領域への開始INDEX</returns>
		''' <remarks></remarks>
		Public Shared Function MoveCollection(ByVal sourceList As v4.DataObjectV322.Device.UserAuth.CTrackInfoCollection, ByRef destList As v2.DataObjectV23.Device.UserAuth.CTrackInfoCollection, ByVal intStartIndex As Integer) As Integer
			Dim LaterProConvSourceList As v4.DataObjectV40.Device.UserAuth.CTrackInfoCollection
			' The first hop uses CreateCollection, not a V40 MoveCollection: the whole V322 list
			' becomes one V40 collection, and only the second hop writes into destList from
			' intStartIndex.
			LaterProConvSourceList = UnityToUnity.V322toV40.UserAuth.CTrack.CreateCollection(sourceList)

			' The returned index comes unchanged from the V40toV23 MoveCollection; nothing here
			' adjusts it or checks it against destList.
			Return UnityToUnity.V40toV23.UserAuth.CTrack.MoveCollection(LaterProConvSourceList, destList, intStartIndex)
		End Function

		''' <summary>
		''' 機器認証の機器利用制限を変換する
		''' </summary>
		''' <param name="source">設定元機器利用制限</param>
		''' <param name="dest">設定先機器利用制限</param>
		''' <returns>調整された機器利用制限</returns>
		''' <remarks></remarks>
		Public Shared Function ConvertItem(ByVal source As v4.DataObjectV322.Device.UserAuth.CTrackInfo, ByVal dest As v2.DataObjectV23.Device.UserAuth.CTrackInfo) As v2.DataObjectV23.Device.UserAuth.CTrackInfo
			Dim LaterProConvSource As v4.DataObjectV40.Device.UserAuth.CTrackInfo
			' Unlike the other item functions, dest is ByVal here, so if the V40toV23 step
			' substitutes a new object instead of filling dest, the caller sees it only through
			' the return value.
			LaterProConvSource = UnityToUnity.V322toV40.UserAuth.CTrack.ConvertItem(source, Nothing)

			Return UnityToUnity.V40toV23.UserAuth.CTrack.ConvertItem(LaterProConvSource, dest)
		End Function

		''' <summary>
		''' 機器利用設定を変換する
		''' </summary>
		''' <param name="source">設定元機器利用設定</param>
		''' <param name="dest">設定先機器利用設定</param>
		''' <returns>設定先機器利用設定</returns>
		''' <remarks></remarks>
		Public Shared Function ConvertTrackSetting(ByVal source As v4.DataObjectV322.Device.UserAuth.Parameter.CTrackSetting, ByRef dest As v2.DataObjectV23.Device.UserAuth.Parameter.CTrackSetting) As v2.DataObjectV23.Device.UserAuth.Parameter.CTrackSetting
			Dim LaterProConvSource As v4.DataObjectV40.Device.UserAuth.Parameter.CTrackSetting
			' Only the returned V40 setting links the two hops; if V322toV40 returned Nothing,
			' that Nothing is what V40toV23 receives.
			LaterProConvSource = UnityToUnity.V322toV40.UserAuth.CTrack.ConvertTrackSetting(source, Nothing)

			Return UnityToUnity.V40toV23.UserAuth.CTrack.ConvertTrackSetting(LaterProConvSource, dest)
		End Function

		''' <summary>
		''' 種類カウンタを変換する
		''' </summary>
		''' <param name="source">設定元種類カウンタ</param>
		''' <param name="dest">設定先種類カウンタ</param>
		''' <returns>設定先種類カウンタ</returns>
		''' <remarks></remarks>
		Public Shared Function ConvertTypeCounter(ByVal source As v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter) As v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter
			Dim LaterProConvSource As v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounter
			' The ByRef dest is not read before the V40toV23 call, so its incoming value, Nothing
			' or an existing counter, is exactly what that step receives.
			LaterProConvSource = UnityToUnity.V322toV40.UserAuth.CTrack.ConvertTypeCounter(source, Nothing)

			Return UnityToUnity.V40toV23.UserAuth.CTrack.ConvertTypeCounter(LaterProConvSource, dest)
		End Function


		''' <summary>
		''' 種類カウンタを変換する
		''' </summary>
		''' <param name="source">設定元種類カウンタ</param>
		''' <param name="dest">設定先種類カウンタ</param>
		''' <returns>設定先種類カウンタ</returns>
		''' <remarks></remarks>
		Public Shared Function ConvertSizeCounter(ByVal source As v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter) As v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter
			Dim LaterProConvSource As v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounter
			' Same two-hop path as ConvertTypeCounter, but over each version's CSizeCounter type
			' rather than CTypeCounter.
			LaterProConvSource = UnityToUnity.V322toV40.UserAuth.CTrack.ConvertSizeCounter(source, Nothing)

			Return UnityToUnity.V40toV23.UserAuth.CTrack.ConvertSizeCounter(LaterProConvSource, dest)
		End Function
	End Class
End Namespace
