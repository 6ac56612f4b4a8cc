' Converts user-authentication records from the DataObjectV401 model into the DataObjectV34 model.
' CreateCollection builds a new destination list, while MoveCollection overwrites suitable slots
' of an existing one. Both pass each record through ConvertItem, which hands settings and counters
' to ConvertAuthUserSetting, ConvertTypeCounter and ConvertSizeCounter. Each converter creates a
' destination object when given Nothing and otherwise fills the one passed in. Through the
' imports, unqualified type names resolve to the V401 side, so V34 types are written with their
' namespace.
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth

Namespace V401toV34.UserAuth
	Public Class CUser

		''' <summary>
		''' 新しいコレクションを生成してデータ移送を行う
		''' </summary>
		Public Shared Function CreateCollection(ByVal sourceList As CUserInfoCollection) As DataObjectV34.Device.UserAuth.CUserInfoCollection
			Dim destList As New DataObjectV34.Device.UserAuth.CUserInfoCollection
			For Each source As CUserInfo In sourceList
				' Passing Nothing makes ConvertItem create a new V34 record for each source item;
				' a Nothing source item adds a Nothing entry, because ConvertItem returns Nothing
				' for it.
				destList.Add(ConvertItem(source, Nothing))
			Next
			Return destList
		End Function

		''' <summary>
		''' 既存のコレクションにデータ移送を行う
		''' </summary>
		''' <param name="sourceList">移送元コレクション</param>
		''' <param name="destList">移送先コレクション</param>
		''' <param name="intStartIndex">移送先コレクションの開始インデックス</param>
		Public Shared Function MoveCollection(ByVal sourceList As CUserInfoCollection, ByRef destList As DataObjectV34.Device.UserAuth.CUserInfoCollection, ByVal intStartIndex As Integer) As Integer
			Dim i As Integer
			' index collects the destination positions that may be overwritten; it stays Nothing
			' until the first eligible slot is found.
			Dim index() As Integer = Nothing
			Dim intCount As Integer = 0
			Dim intSourceIndex As Integer = 0
			With destList
				' Nothing is written unless at least one slot exists at or after intStartIndex.
				If intStartIndex <= .Count - 1 Then
					For i = intStartIndex To .Count - 1
						' Only slots flagged Add or Valid are reused. For example, with five
						' slots, intStartIndex 1 and flags Valid, Delete, Add, Valid at positions
						' 1 to 4, index becomes {1, 3, 4} and intCount becomes 3.
						Select Case .Item(i).EditFlag
							Case DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Add, _
								 DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Valid
							Case Else
								Continue For
						End Select
						' The array grows by one element for each eligible slot, keeping the
						' positions found so far.
						ReDim Preserve index(intCount)
						index(intCount) = i
						intCount += 1
					Next
					' With no eligible slot the source list is never read and the function returns
					' 0.
					If intCount > 0 Then
						For Each source As CUserInfo In sourceList
							Select Case source.EditFlag
								' Source records flagged Add, Update or Valid take slots in order;
								' other records are skipped without using a slot.
								Case CEnumDefine.EEditFlag.Add, CEnumDefine.EEditFlag.Update, CEnumDefine.EEditFlag.Valid
									' Once every collected slot has been filled, the remaining
									' source records are left unwritten.
									If intSourceIndex >= intCount Then Exit For
									' The existing destination object is filled in place, so the
									' return value of ConvertItem is not needed here.
									ConvertItem(source, .Item(index(intSourceIndex)))
									intSourceIndex += 1
							End Select
						Next
					End If
				End If
			End With
			' Returns how many source records were written, never more than intCount. In the
			' example above, four qualifying records would give 3.
			Return intSourceIndex
		End Function

		''' <summary>
		''' データ移送
		''' </summary>
		''' <param name="source">移送元データ</param>
		''' <param name="dest">移送先データ</param>
		Public Shared Function ConvertItem(ByVal source As CUserInfo, ByVal dest As DataObjectV34.Device.UserAuth.CUserInfo) As DataObjectV34.Device.UserAuth.CUserInfo
			If source Is Nothing Then
				Return Nothing
			End If
			If dest Is Nothing Then
				dest = New DataObjectV34.Device.UserAuth.CUserInfo
			End If
			With dest
				' Passing Nothing gives a new setting object, so any AuthUserSetting that dest
				' already held is replaced, not updated.
				.AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)

				'ユーザ情報
				If source.UserAuthData IsNot Nothing Then
					' Writes into dest's existing UserAuthData object, which this method does not
					' create.
					With .UserAuthData

						' The card fields are copied only when the device authentication method
						' equals "CardAuth"; for any other method the destination's user data is
						' left untouched.
						If source.UserAuthData.DeviceAuthMethod = "CardAuth" Then
							.DeviceAuthMethod = source.UserAuthData.DeviceAuthMethod                '機器認証方法
							.AuthNo = source.UserAuthData.AuthNo                                    '認証No.
							.AuthDataSize = source.UserAuthData.AuthDataSize                        '認証情報サイズ
							.AuthData = source.UserAuthData.AuthData                                '認証情報
							.CardType = source.UserAuthData.CardType                                'カード種別
							' Stores the card data on the setting object created a few lines
							' above.
							dest.AuthUserSetting.CardAuthData = source.AuthUserSetting.CardAuthData  '認証データ(カード)
						End If

					End With
				End If

				If source.AuthCounter IsNot Nothing Then
					' The counter block is rebuilt from scratch, so earlier counters on dest are
					' discarded.
					.AuthCounter = New DataObjectV34.Device.UserAuth.Parameter.CAuthCounter
					With .AuthCounter
						Dim n As Integer
						.AuthNo = source.AuthCounter.AuthNo
						.UserType = source.AuthCounter.UserType

						'トータルカウンタ情報
						n = 0
						.TotalCounterList = New DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection
						' Each counter list is converted item by item into a new list, and each
						' source list is read without a Nothing check.
						For n = 0 To source.AuthCounter.TotalCounterList.Count - 1
							.TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList(n), Nothing))
						Next

						'コピーカウンタ情報
						.CopyCounterList = New DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection
						For n = 0 To source.AuthCounter.CopyCounterList.Count - 1
							.CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList(n), Nothing))
						Next

						'プリントカウンタ
						.PrintCounterList = New DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection
						For n = 0 To source.AuthCounter.PrintCounterList.Count - 1
							.PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList(n), Nothing))
						Next

						'スキャン/FAXカウンタ
						.ScanFaxCounterList = New DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection
						For n = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
							.ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(n), Nothing))
						Next

						'用紙サイズカウンタ
						.TotalSizeCounterList = New DataObjectV34.Device.UserAuth.Parameter.CSizeCounterCollection
						For n = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
							.TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(n), Nothing))
						Next
					End With

					'全ユーザー制限のレファレンスレベル情報
					With .AuthUserSetting.ReferLicence.ReferLevelSetting
						.IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
						.ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
					End With

					'参照グループ情報
					With .AuthUserSetting.ReferLicence.ReferGroupSetting
						' Appends twenty groups numbered "1" to "20" to the list held by the newly
						' created setting. Only the group number is set on each.
						For i As Integer = 1 To 20
							Dim CUserReferLicenceGroup As New DataObjectV34.Device.UserAuth.Parameter.CUserReferLicenceGroup
							CUserReferLicenceGroup.ReferGroupNo = i.ToString
							.ReferGroupList.Add(CUserReferLicenceGroup)
						Next
					End With
				End If

				' The edit flag is mapped through CCommon.GetEditFlag instead of being assigned
				' directly.
				.EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)                 '編集フラグ
				.IsExecuteCounterClear = source.IsExecuteCounterClear              'カウンタクリア実行フラグ

			End With
			Return dest
		End Function

		''' <summary>
		''' ユーザー認証設定
		''' </summary>
		''' <param name="source">変換元データ</param>
		''' <param name="dest">変換先データ</param>
		Public Shared Function ConvertAuthUserSetting(ByVal source As DataObjectV401.Device.UserAuth.Parameter.CAuthUserSetting, _
		 ByRef dest As DataObjectV34.Device.UserAuth.Parameter.CAuthUserSetting) As DataObjectV34.Device.UserAuth.Parameter.CAuthUserSetting

			' dest is ByRef, so a newly created setting also replaces the caller's variable;
			' source is read without a Nothing check.
			If dest Is Nothing Then
				dest = New DataObjectV34.Device.UserAuth.Parameter.CAuthUserSetting
			End If
			With dest
				.AuthNo = source.AuthNo                            '認証No.
				.UserType = source.UserType                        'ユーザータイプ
				.Address = source.Address                          'アドレス
				.UserName = source.UserName                        'ユーザー名
				.OverWritePassword = source.OverWritePassword
				.Password = source.Password                        'パスワード
				.TargetTrackType = source.TargetTrackType
				.TrackID = source.TrackID
				.TrackName = source.TrackName
				.IconID = source.IconID
				' The nested limit objects on dest are written into, not replaced, so they must
				' already exist on the V34 setting.
				With .FunctionLimit
					.IsEnablePrint = _
							source.FunctionLimit.IsEnablePrint          '機能制限：PCプリント
					.IsEnableScan = _
							source.FunctionLimit.IsEnableScan           '機能制限：スキャン
					.IsEnablePrintSend = _
							source.FunctionLimit.IsEnablePrintSend      '機能制限：プリントジョブ送信
					.IsEnableCopy = _
							source.FunctionLimit.IsEnableCopy           '機能制限：コピー
					.IsEnableFaxSend = _
							source.FunctionLimit.IsEnableFaxSend        '機能制限：FAX送信
					.IsEnableBox = _
							source.FunctionLimit.IsEnableBox            '機能制限：ボックス操作
					.IsEnableAddressManualInput = _
							source.FunctionLimit.IsEnableAddressManualInput '機能制限：宛先手動入力
					.IsEnableScanToUsb = _
							source.FunctionLimit.IsEnableScanToUsb '機能制限：スキャン to USB
				End With
				With .TotalPrint
					.Limit = source.TotalPrint.Limit                '印刷制限枚数
					.IsLimitOn = source.TotalPrint.IsLimitOn          '印刷制限ＯＮ/ＯＦＦ
				End With
				With .BwPrint
					.IsLimitOn = source.BwPrint.IsLimitOn          'モノクロ：制限ON/OFF
					.IsPrint = source.BwPrint.IsPrint          'モノクロ：印刷の可否許可  0=許可 1=禁止
					.Limit = source.BwPrint.Limit             'モノクロ：印刷制限枚数 
				End With
				With .ColorPrint
					.IsLimitOn = source.ColorPrint.IsLimitOn       'カラー：印刷制限ON/OFF
					.IsPrint = source.ColorPrint.IsPrint         'カラー：印刷の可否  0=許可 1=禁止
					.Limit = source.ColorPrint.Limit            'カラー：印刷制限枚数 
				End With
				With .ColorSend
					.IsSend = source.ColorSend.IsSend
				End With
				' Copies both the IsLimitOn/Limit pair and the LimitOn/LimitValue pair, so both
				' representations stay in step.
				With .BoxNumberLimit
					.IsLimitOn = source.BoxNumberLimit.IsLimitOn
					.Limit = source.BoxNumberLimit.Limit
					.LimitOn = source.BoxNumberLimit.LimitOn
					.LimitValue = source.BoxNumberLimit.LimitValue
				End With
			End With
			Return dest
		End Function

		''' <summary>
		''' カウンタ(タイプ毎)
		''' </summary>
		''' <param name="source">変換元データ</param>
		''' <param name="dest">変換先データ</param>
		Public Shared Function ConvertTypeCounter(ByVal source As DataObjectV401.Device.UserAuth.Parameter.CTypeCounter, _
		 ByRef dest As DataObjectV34.Device.UserAuth.Parameter.CTypeCounter) As DataObjectV34.Device.UserAuth.Parameter.CTypeCounter

			' As in the other converters, a Nothing dest is created here and passed back through
			' the ByRef parameter.
			If dest Is Nothing Then
				dest = New DataObjectV34.Device.UserAuth.Parameter.CTypeCounter
			End If
			With dest
				.CounterType = source.CounterType
				.Count = source.Count
			End With
			Return dest
		End Function

		''' <summary>
		''' カウンタ(用紙サイズ毎)
		''' </summary>
		''' <param name="source">変換元データ</param>
		''' <param name="dest">変換先データ</param>
		Public Shared Function ConvertSizeCounter(ByVal source As DataObjectV401.Device.UserAuth.Parameter.CSizeCounter, _
		 ByRef dest As DataObjectV34.Device.UserAuth.Parameter.CSizeCounter) As DataObjectV34.Device.UserAuth.Parameter.CSizeCounter

			' A Nothing dest is created here; only the size code and count are carried over.
			If dest Is Nothing Then
				dest = New DataObjectV34.Device.UserAuth.Parameter.CSizeCounter
			End If
			With dest
				.SizeCode = source.SizeCode                       'サイズコード
				.Count = source.Count                             'カウント数
			End With
			Return dest
		End Function

	End Class
End Namespace
