' Converts V322 address-book group abbreviations and program keys, singly or as collections, to
' V30 through the V40 model. Each Convert overload passes its V322 argument to the matching
' V322toV40 converter and returns the V40toV30 conversion of that result. CGroupAbbr and
' CProgramKey follow the same pattern over their own types, and neither keeps state.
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
	''' Public Class CGroupAbbr
	''' </summary>
	''' <remarks></remarks>
	Public Class CGroupAbbr
		''' <summary>
		''' 定型入力グループコレクションを変換する
		''' </summary>
		''' <param name="sourceList">変換するコレクションデータ</param>
		''' <returns>変換されたコレクションデータ</returns>
		''' <remarks>
		''' </remarks>
		Public Shared Function Convert(ByVal sourceList As v4.DataObjectV322.Device.Address.CGroupAbbrCollection) As v3.DataObjectV30.Device.Address.CGroupAbbrCollection
			Dim destList As New v4.DataObjectV40.Device.Address.CGroupAbbrCollection
			' The whole list goes through the V40 collection converters; the item overload below
			' is not called from here, so per-item rules are those of the two collection
			' converters.
			destList = UnityToUnity.V322toV40.Address.CGroupAbbr.Convert(sourceList)
			Return UnityToUnity.V40toV30.Address.CGroupAbbr.Convert(destList)
		End Function
		''' <summary>
		''' 定型入力グループを変換する
		''' </summary>
		''' <param name="source">設定元定型入力グループ</param>
		''' <returns>設定先定型入力グループ</returns>
		''' <remarks>
		''' </remarks>
		Public Shared Function Convert(ByVal source As v4.DataObjectV322.Device.Address.CGroupAbbr) As v3.DataObjectV30.Device.Address.CGroupAbbr
			Dim dest As v4.DataObjectV40.Device.Address.CGroupAbbr
			' There is no destination parameter, so the V30 group is whatever the V40toV30 Convert
			' returns.
			dest = UnityToUnity.V322toV40.Address.CGroupAbbr.Convert(source)
			Return UnityToUnity.V40toV30.Address.CGroupAbbr.Convert(dest)
		End Function
	End Class

	''' <summary>
	''' Public Class CProgramKey
	''' </summary>
	''' <remarks></remarks>
	Public Class CProgramKey
		''' <summary>
		''' プログラムキーコレクションを変換する
		''' </summary>
		''' <param name="sourceList">変換するコレクションデータ</param>
		''' <returns>変換されたコレクションデータ</returns>
		''' <remarks>
		''' </remarks>
		Public Shared Function Convert(ByVal sourceList As v4.DataObjectV322.Device.Address.CProgramKeyCollection) As v3.DataObjectV30.Device.Address.CProgramKeyCollection
			Dim destList As New v4.DataObjectV40.Device.Address.CProgramKeyCollection
			' As with group abbreviations, the collection passes through V40 in one piece rather
			' than item by item through this class.
			destList = UnityToUnity.V322toV40.Address.CProgramKey.Convert(sourceList)
			Return UnityToUnity.V40toV30.Address.CProgramKey.Convert(destList)
		End Function
		''' <summary>
		''' プログラムキーを変換する
		''' </summary>
		''' <param name="source">設定元プログラムキー</param>
		''' <returns>設定先プログラムキー</returns>
		''' <remarks>
		''' </remarks>
		Public Shared Function Convert(ByVal source As v4.DataObjectV322.Device.Address.CProgramKey) As v3.DataObjectV30.Device.Address.CProgramKey
			Dim dest As v4.DataObjectV40.Device.Address.CProgramKey
			' Nothing is checked between the hops; a Nothing from V322toV40 goes straight into
			' V40toV30.
			dest = UnityToUnity.V322toV40.Address.CProgramKey.Convert(source)
			Return UnityToUnity.V40toV30.Address.CProgramKey.Convert(dest)
		End Function
	End Class
End Namespace
