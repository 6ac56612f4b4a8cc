' Converts V322 address-book abbreviation (fixed-input) entries to V30 along two paths.
' CreateCollection, MoveCollection and ConvertItem convert V322 to V40 and then V40 to V30 with
' the existing converters. The Convert overloads build V30 objects directly: each new object is
' reset with SetDefault(True), filled by reflection from the V322 source and given an EditFlag
' mapped by the V322toV30 common helper, and the collection overload runs the item overload once
' per element.
Option Strict On
Option Explicit On

Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v3.DataObjectV30
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address
Imports DRADEVIO.bt.psa.v4
Imports DRADEVIO.bt.psa.v4.DataObjectV40
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address
Imports DRADEVIO.bt.psa.v4.DataObjectV322
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address

Namespace V322toV30.Address

	''' <summary>
	''' Public Class CAbbr
	''' </summary>
	''' <remarks></remarks>
	Public Class CAbbr
		''' <summary>
		''' 機種仕様入力カラムを変換する
		''' </summary>
		''' <param name="sourceList">変換するコレクションデータ</param>
		''' <returns>変換されたコレクションデータ</returns>
		''' <remarks>
		''' 機種固有の入力仕様のデータのコレクションを変換する
		''' </remarks>
		Public Shared Function CreateCollection(ByVal sourceList As v4.DataObjectV322.Device.Address.CAbbrCollection) As v3.DataObjectV30.Device.Address.CAbbrCollection
			Dim LaterProConvDestList As v4.DataObjectV40.Device.Address.CAbbrCollection
			LaterProConvDestList = UnityToUnity.V322toV40.Address.CAbbr.CreateCollection(sourceList)

			Return UnityToUnity.V40toV30.Address.CAbbr.CreateCollection(LaterProConvDestList)
		End Function

		''' <summary>
		''' 機種仕様入力カラムを変換する
		''' </summary>
		''' <param name="destList">変換後の格納先指定したデータのコレクション</param>
		''' <param name="sourceList">変換するコレクションデータ</param>
		''' <returns>空き領域への開始INDEX</returns>
		''' <remarks>
		''' 機種固有の入力仕様のデータのコレクションを指定したコレクションへ変換する
		''' </remarks>
		Public Shared Function MoveCollection(ByVal sourceList As v4.DataObjectV322.Device.Address.CAbbrCollection, ByRef destList As v3.DataObjectV30.Device.Address.CAbbrCollection, ByVal intStartIndex As Integer) As Integer
			Dim LaterProConvSourceList As v4.DataObjectV40.Device.Address.CAbbrCollection
			' The first hop converts the full list with CreateCollection; intStartIndex is applied
			' only in the V40toV30 MoveCollection.
			LaterProConvSourceList = UnityToUnity.V322toV40.Address.CAbbr.CreateCollection(sourceList)

			'ベース定型入力仕様コレクションを空き領域への開始INDEX(intStartIndex)に定型入力仕様コレクション(destList)へセット
			Return UnityToUnity.V40toV30.Address.CAbbr.MoveCollection(LaterProConvSourceList, destList, intStartIndex)
		End Function

		''' <summary>
		''' アドレス帳定型入力仕様を変換する
		''' </summary>
		''' <param name="source">設定元定型入力仕様</param>
		''' <param name="dest">設定先定型入力仕様</param>
		''' <returns>設定先定型入力仕様</returns>
		''' <remarks>
		''' </remarks>
		Public Shared Function ConvertItem(ByVal source As v4.DataObjectV322.Device.Address.CAbbr, ByRef dest As v3.DataObjectV30.Device.Address.CAbbr) As v3.DataObjectV30.Device.Address.CAbbr
			Dim LaterProConvSource As v4.DataObjectV40.Device.Address.CAbbr
			LaterProConvSource = UnityToUnity.V322toV40.Address.CAbbr.ConvertItem(source, Nothing)

			Return UnityToUnity.V40toV30.Address.CAbbr.ConvertItem(LaterProConvSource, dest)
		End Function

		''' <summary>
		''' 定型入力仕様のインスタンスを生成
		''' </summary>
		''' <param name="sourceList">生成するコレクションデータ</param>
		''' <returns>生成されたコレクションデータ</returns>
		''' <remarks></remarks>
		Public Shared Function Convert(ByVal sourceList As v4.DataObjectV322.Device.Address.CAbbrCollection) As v3.DataObjectV30.Device.Address.CAbbrCollection
			' An empty sourceList gives an empty V30 collection; a Nothing sourceList makes the
			' For Each throw.
			Dim destList As New v3.DataObjectV30.Device.Address.CAbbrCollection
			For Each sourceAbbr As v4.DataObjectV322.Device.Address.CAbbr In sourceList
				' Overload resolution picks the single-item Convert by argument type, so each
				' element becomes a separate new V30 object.
				destList.Add(Convert(sourceAbbr))
			Next
			Return destList
		End Function
		''' <summary>
		''' 定型入力仕様のインスタンスを生成
		''' </summary>
		''' <param name="source">生成するデータ</param>
		''' <returns>生成されたデータ</returns>
		''' <remarks></remarks>
		Public Shared Function Convert(ByVal source As v4.DataObjectV322.Device.Address.CAbbr) As v3.DataObjectV30.Device.Address.CAbbr
			Dim dest As New v3.DataObjectV30.Device.Address.CAbbr
			' Defaults are set before the reflective copy, so copied values win; in the reverse
			' order SetDefault would overwrite whatever it resets.
			dest.SetDefault(True)

			' ItemAmount and dest point at the same instance, so properties Transfer sets on it
			' show through dest; if Transfer assigned a different object to ItemAmount, dest would
			' not follow.
			Dim ItemAmount As Object = dest

			CTransferByReflection.Transfer(source, ItemAmount)

			' EditFlag is set last so the value mapped by GetEditFlag replaces whatever the
			' reflective copy placed there.
			dest.EditFlag = UnityToUnity.V322toV30.Common.CCommon.GetEditFlag(source.EditFlag)

			Return dest
		End Function
	End Class
End Namespace
