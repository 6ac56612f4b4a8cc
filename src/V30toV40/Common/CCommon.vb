' Helpers shared by the V30-to-V40 converters: one maps V30 edit flags onto the same-named V40
' flags, and one turns the "0"/"1" strings kept in V30 objects into V40 Booleans.
Namespace V30toV40.Common

	''' <summary>
	''' 共通クラス
	''' </summary>
	''' <remarks></remarks>
	Public Class CCommon

		''' <summary>
		''' V40対応EditFlag関数
		''' </summary>
		''' <param name="objEditFlag">EditFlag</param>
		''' <returns>V40_EditFlag</returns>
		''' <remarks></remarks>
		Public Shared Function GetEditFlag(ByVal objEditFlag As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag

			' Each listed V30 flag maps to the V40 member of the same name; a value not listed
			' falls out of the Select, and the function then returns the V40 enum's default value.
			Select Case objEditFlag
				Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Delete
					Return DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Delete
				Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Show
					Return DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Show
				Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Add
					Return DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Add
				Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Cancel
					Return DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Cancel
				Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Disable
					Return DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Disable
				Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.STRIDSET
					Return DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.STRIDSET
				Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Modify
					Return DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Modify
			End Select

		End Function

		''' <summary>
		''' 文字列"0"は0、"1"は1に変換する
		''' </summary>
		''' <param name="strParam">読込文字列</param>
		''' <returns>Boolean(0or1)</returns>
		''' <remarks></remarks>
		Public Shared Function ChengeBoolean(ByVal strParam As String) As Boolean

			' A Nothing argument also compares equal to "" in Visual Basic, so both Nothing and
			' empty give False.
			If strParam = "" Then
				Return False
			Else
				' CBool turns "0" into False and "1" into True, and also accepts "True", "False"
				' and other numeric strings; text it cannot parse raises InvalidCastException.
				Return CBool(strParam)
			End If

		End Function

	End Class

End Namespace
