' Converts V322 authenticated-user data, user collections, user settings and type and size
' counters to V23, always by way of the V40 model. Each function passes its V322 argument to a
' V322toV40.UserAuth.CUser converter, then feeds the V40 result to the same-named
' V40toV23.UserAuth.CUser function and returns what that gives back. Item-level calls hand Nothing
' to the first hop, so a caller's dest is seen only by the second. The class holds no state, so
' its functions can be called in any order.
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
	''' <summary>
	''' CUser Class
	''' </summary>
	''' <remarks></remarks>
	Public Class CUser
		''' <summary>
		''' 認証ユーザーコレクションを変換する
		''' </summary>
		''' <param name="sourceList">変換するコレクション</param>
		''' <returns>調整された認証ユーザーコレクション</returns>
		''' <remarks></remarks>
		Public Shared Function CreateCollection(ByVal sourceList As v4.DataObjectV322.Device.UserAuth.CUserInfoCollection) As v2.DataObjectV23.Device.UserAuth.CUserInfoCollection
			Dim LaterProConvDestList As v4.DataObjectV40.Device.UserAuth.CUserInfoCollection
			' The V322 collection becomes a V40 collection first; the V23 collection comes
			' entirely from the V40toV23 CreateCollection.
			LaterProConvDestList = UnityToUnity.V322toV40.UserAuth.CUser.CreateCollection(sourceList)

			Return UnityToUnity.V40toV23.UserAuth.CUser.CreateCollection(LaterProConvDestList)
		End Function

		''' <summary>
		''' 機器認証のユーザー認証コレクションをINDEXの開始位置から設定する
		''' </summary>
		''' <param name="sourceList">設定元ユーザー認証コレクション</param>
		''' <param name="destList">設定先ユーザー認証コレクション</param>
		''' <param name="intStartIndex">空き領域への開始INDEX</param>
		''' <returns>空き領域への開始INDEX</returns>
		''' <remarks></remarks>
		Public Shared Function MoveCollection(ByVal sourceList As v4.DataObjectV322.Device.UserAuth.CUserInfoCollection, ByRef destList As v2.DataObjectV23.Device.UserAuth.CUserInfoCollection, ByVal intStartIndex As Integer) As Integer
			Dim LaterProConvSourceList As v4.DataObjectV40.Device.UserAuth.CUserInfoCollection
			' As in CreateCollection, the whole V322 list is converted to V40 in one piece;
			' positioning at intStartIndex happens only in the V40toV23 MoveCollection.
			LaterProConvSourceList = UnityToUnity.V322toV40.UserAuth.CUser.CreateCollection(sourceList)

			' The index is returned exactly as the V40toV23 MoveCollection computed it, with no
			' bound check against destList here.
			Return UnityToUnity.V40toV23.UserAuth.CUser.MoveCollection(LaterProConvSourceList, destList, intStartIndex)
		End Function

		''' <summary>
		''' 機器認証のユーザー認証を変換する
		''' </summary>
		''' <param name="source">設定元ユーザー認証</param>
		''' <param name="dest">設定先ユーザー認証</param>
		''' <returns>調整されたユーザー認証</returns>
		''' <remarks></remarks>
		Public Shared Function ConvertItem(ByVal source As v4.DataObjectV322.Device.UserAuth.CUserInfo, ByVal dest As v2.DataObjectV23.Device.UserAuth.CUserInfo) As v2.DataObjectV23.Device.UserAuth.CUserInfo
			Dim LaterProConvSource As v4.DataObjectV40.Device.UserAuth.CUserInfo
			' dest is ByVal in this function, so a replacement object created by the V40toV23 step
			' is visible to the caller only through the return value, not through the caller's own
			' variable.
			LaterProConvSource = UnityToUnity.V322toV40.UserAuth.CUser.ConvertItem(source, Nothing)

			Return UnityToUnity.V40toV23.UserAuth.CUser.ConvertItem(LaterProConvSource, dest)
		End Function

		''' <summary>
		''' ユーザー認証設定を変換する
		''' </summary>
		''' <param name="source">設定元ユーザー認証設定</param>
		''' <param name="dest">設定先ユーザー認証設定</param>
		''' <returns>設定先ユーザー認証</returns>
		''' <remarks></remarks>
		Public Shared Function ConvertAuthUserSetting(ByVal source As v4.DataObjectV322.Device.UserAuth.Parameter.CAuthUserSetting, ByRef dest As v2.DataObjectV23.Device.UserAuth.Parameter.CAuthUserSetting) As v2.DataObjectV23.Device.UserAuth.Parameter.CAuthUserSetting
			Dim LaterProConvSource As v4.DataObjectV40.Device.UserAuth.Parameter.CAuthUserSetting
			' ConvertAuthUserSetting takes dest ByRef, unlike ConvertItem, yet the incoming dest
			' is still not read here; it is only forwarded to the V40toV23 step.
			LaterProConvSource = UnityToUnity.V322toV40.UserAuth.CUser.ConvertAuthUserSetting(source, Nothing)

			Return UnityToUnity.V40toV23.UserAuth.CUser.ConvertAuthUserSetting(LaterProConvSource, dest)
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
			' If the V322toV40 step returns Nothing, that Nothing is what the V40toV23 counter
			' converter receives; no check sits in between.
			LaterProConvSource = UnityToUnity.V322toV40.UserAuth.CUser.ConvertTypeCounter(source, Nothing)

			Return UnityToUnity.V40toV23.UserAuth.CUser.ConvertTypeCounter(LaterProConvSource, dest)
		End Function
		''' <summary>
		'''	種類カウンタを変換する
		''' </summary>
		''' <param name="source">設定元種類カウンタ</param>
		''' <param name="dest">設定先種類カウンタ</param>
		''' <returns>設定先種類カウンタ</returns>
		''' <remarks></remarks>
		Public Shared Function ConvertSizeCounter(ByVal source As v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter) As v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter
			Dim LaterProConvSource As v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounter
			' Uses the CSizeCounter types of each version; apart from the types, the path is
			' identical to ConvertTypeCounter.
			LaterProConvSource = UnityToUnity.V322toV40.UserAuth.CUser.ConvertSizeCounter(source, Nothing)

			Return UnityToUnity.V40toV23.UserAuth.CUser.ConvertSizeCounter(LaterProConvSource, dest)
		End Function
	End Class
End Namespace
