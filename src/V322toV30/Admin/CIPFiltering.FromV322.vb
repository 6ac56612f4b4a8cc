' Converts V322 IP address filtering settings to V30 by copying fields directly rather than via
' V40. ConvertItem copies the enable flag and every address range for both the admission and
' rejection sides, calling ConvertList to build one new V30 range per source range with the same
' index, start and end address.
Option Strict On
Option Explicit On

Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v3.DataObjectV30
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network.Parameter
Imports DRADEVIO.bt.psa.v4
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Network
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Network.Parameter
Imports DRADEVIO.bt.psa.v4.DataObjectV322
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Network
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Network.Parameter

Namespace V322toV30.Admin
	''' <summary>
	''' IPフィルタリングのクラス
	''' </summary>
	''' <remarks></remarks>
	Public Class CIPFiltering
		''' <summary>
		''' IPアドレスフィルタリングを変換する
		''' </summary>
		''' <param name="source">設定元IPアドレスフィルタリング</param>
		''' <param name="dest">設定先IPアドレスフィルタリング</param>
		''' <returns>設定先IPアドレスフィルタリング</returns>
		''' <remarks></remarks>
		Public Shared Function ConvertItem(ByVal source As v4.DataObjectV322.Device.AdminSetting.Network.CIPFiltering, ByRef dest As v3.DataObjectV30.Device.AdminSetting.Network.CIPFiltering) As v3.DataObjectV30.Device.AdminSetting.Network.CIPFiltering
			Dim intLoop As Integer = 0

			' Only a Nothing dest is replaced; since dest is ByRef, the caller's variable then
			' refers to the new object as well.
			If dest Is Nothing Then
				dest = New v3.DataObjectV30.Device.AdminSetting.Network.CIPFiltering
			End If

			With dest
				'アドレスフィルタリングの受入の設定
				With .Admission
					'アドレスフィルタリングの許可の設定
					.IsEnable = source.Admission.IsEnable
					'アドレス範囲のコレクション
					For intLoop = 0 To source.Admission.AddressRangeList.Count - 1
						' Ranges are appended, never cleared first: a dest already holding 2
						' admission ranges, given a source with 3, ends up with 5.
						.AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList(intLoop)))
					Next intLoop
				End With
				With .Rejection
					'アドレスフィルタリングの拒否の設定
					.IsEnable = source.Rejection.IsEnable
					'アドレス範囲のコレクション
					For intLoop = 0 To source.Rejection.AddressRangeList.Count - 1
						' Rejection mirrors Admission; on both sides the source and dest
						' sub-objects and their range lists are used without a Nothing check.
						.AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList(intLoop)))
					Next intLoop
				End With
			End With
			Return dest
		End Function
		''' <summary>
		''' IPフィルタリングの範囲のコレクションのインスタンスを変換する
		''' </summary>
		''' <param name="sourceList">変換元アドレス範囲のインスタンス</param>
		''' <returns>変換先アドレス範囲のインスタンス</returns>
		''' <remarks></remarks>
		Public Shared Function ConvertList(ByVal sourceList As v4.DataObjectV322.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As v3.DataObjectV30.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
			' Addresses and Index are copied as they are, with no validation, reformatting or
			' renumbering.
			Dim destList As New v3.DataObjectV30.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

			With destList
				'番号
				.Index = sourceList.Index
				'開始アドレス
				.StartAddress = sourceList.StartAddress
				'終了アドレス
				.EndAddress = sourceList.EndAddress
			End With

			Return destList
		End Function
	End Class
End Namespace
