' Converts V40 user-authentication records into V32 ones. CreateCollection builds a new V32
' collection by converting each V40 user through ConvertItem. MoveCollection instead overwrites
' existing V32 entries in place, pairing them in order with V40 entries. ConvertItem copies the
' user settings through ConvertAuthUserSetting. When a counter block is present, it also rebuilds
' the counter lists through ConvertTypeCounter and ConvertSizeCounter. Edit flags are translated
' by Common.CCommon.GetEditFlag.
Imports V32EnumDefine = DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine
Imports V32 = DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth
Imports Parameter = DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter
Imports V40 = DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth
Imports V40_Parameter = DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter
Imports V40EnumDefine = DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine
Imports Common = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV32.Common
Namespace V40toV32.UserAuth
Public Class CUser

#Region "[     Create Collection     ]"
	''' <summary>
	''' Each source item is passed with a Nothing target, so a new V32 object is created for it. A
	''' Nothing item in the source adds Nothing, because ConvertItem returns Nothing for it. An
	''' empty source gives an empty collection.
	''' </summary>
	Public Shared Function CreateCollection(ByVal sourceList As V40.CUserInfoCollection) As V32.CUserInfoCollection
		Dim refDestList As New V32.CUserInfoCollection

		For Each objSource As V40.CUserInfo In sourceList
			refDestList.Add(ConvertItem(objSource, Nothing))
		Next
		Return refDestList
	End Function
#End Region

#Region "[     Move Collection     ]"
	''' <summary>
	''' Returns how many V32 entries were overwritten. The return value counts only entries that
	''' were filled, not the free slots that were found.
	''' </summary>
	Public Shared Function MoveCollection(ByVal sourceList As V40.CUserInfoCollection, ByRef destList As V32.CUserInfoCollection, ByVal intStartIndex As Integer) As Integer
		Dim i As Integer
		Dim intSourceIndexes() As Integer = Nothing
		Dim intCount As Integer = 0
		Dim intRegist As Integer = 0

		With destList
			' A start index past the last index returns 0 and fills nothing.
			If intStartIndex >= .Count Then
				Return intRegist
			End If

			' First pass: it records the positions, from intStartIndex onward, of destination
			' entries whose flag is post_insert or put_update. These are the slots that may be
			' reused.
			For i = intStartIndex To .Count - 1
				' The two empty Case branches fall through to the code after End Select, so those
				' entries are recorded. Only Case Else skips an entry.
				Select Case .Item(i).EditFlag
					Case V32EnumDefine.EEditFlag.post_insert
					Case V32EnumDefine.EEditFlag.put_update
					Case Else
						Continue For
				End Select
				' The array grows by one element for each recorded slot, so it always holds
				' exactly intCount positions.
				ReDim Preserve intSourceIndexes(intCount)
				intSourceIndexes(intCount) = i
				intCount += 1
			Next

			If intCount > 0 Then
				' Second pass: source users flagged none, delete or post_delete fill the recorded
				' slots in order. For example, if slots 3 and 5 were recorded and three such users
				' follow, the first fills 3, the second fills 5, the third exits, and 2 is
				' returned.
				For Each objSource As V40.CUserInfo In sourceList
					Select Case objSource.EditFlag
						Case V40EnumDefine.EEditFlag.none, V40EnumDefine.EEditFlag.delete, V40EnumDefine.EEditFlag.post_delete
							' Stops once every recorded slot has been used. Remaining source users
							' are ignored.
							If intRegist >= intCount Then Exit For
							' Converts into the existing destination object, so the entry in the
							' collection changes in place and the returned reference is not
							' needed.
							ConvertItem(objSource, .Item(intSourceIndexes(intRegist)))
							intRegist += 1
					End Select
				Next
			End If
		End With

		Return intRegist
	End Function
#End Region

#Region "[     Convert Item     ]"
	''' <summary>
	''' A Nothing source returns Nothing. A Nothing dest is replaced by a new V32 object, which is
	''' then filled and returned.
	''' </summary>
	Public Shared Function ConvertItem(ByVal source As V40.CUserInfo, ByVal dest As V32.CUserInfo) As V32.CUserInfo

		Dim usercntserial As Integer
		Dim usergroupsvr As Parameter.CUserReferLicenceGroup

		If source Is Nothing Then
			Return Nothing
		End If

		If dest Is Nothing Then
			dest = New V32.CUserInfo
		End If

		With dest
			' Nothing is passed as the target, so a new setting object always replaces whatever
			' dest held before.
			.AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)
			' Counters and refer-licence data are written only when the source has a counter
			' block. Otherwise dest keeps its previous AuthCounter.
			If Not source.AuthCounter Is Nothing Then

				.AuthCounter = New Parameter.CAuthCounter
				With .AuthCounter
					'' 認証番号 - セット  
					.AuthNo = source.AuthCounter.AuthNo
					'' ユーザータイプ - セット(個別カスタマイズ未対応) 
					.UserType = source.AuthCounter.UserType

					'' カウンタークリア済/累計カウンター - セット 
					Dim i As Integer = 0
					' Each counter list is recreated before filling, so converting into a reused
					' dest does not append to old entries.
					.TotalCounterList = New Parameter.CTypeCounterCollection
					For i = 0 To source.AuthCounter.TotalCounterList.Count - 1
						.TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList.Item(i), Nothing))
					Next
					.CopyCounterList = New Parameter.CTypeCounterCollection
					For i = 0 To source.AuthCounter.CopyCounterList.Count - 1
						.CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList.Item(i), Nothing))
					Next
					.PrintCounterList = New Parameter.CTypeCounterCollection
					For i = 0 To source.AuthCounter.PrintCounterList.Count - 1
						.PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList.Item(i), Nothing))
					Next
					.ScanFaxCounterList = New Parameter.CTypeCounterCollection
					For i = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
						.ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList.Item(i), Nothing))
					Next

					'' Size別カウンタークリア済/累計カウンター - セット 
					.TotalSizeCounterList = New Parameter.CSizeCounterCollection
					For i = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
						.TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList.Item(i), Nothing))
					Next

				End With

				' These refer-level values are copied only inside the counter branch, even though
				' they belong to the user settings.
				With .AuthUserSetting.ReferLicence.ReferLevelSetting
					.IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
					.ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
				End With

				With .AuthUserSetting.ReferLicence.ReferGroupSetting
					' Group entries are not copied from the source. Twenty groups are generated,
					' with ReferGroupNo set to the strings "1" to "20", and appended to the list
					' of the newly built setting.
					For usercntserial = 1 To 20
						usergroupsvr = New Parameter.CUserReferLicenceGroup
						usergroupsvr.ReferGroupNo = usercntserial.ToString
						.ReferGroupList.Add(usergroupsvr)
					Next

				End With
			End If

			' The edit flag is set whether or not a counter block exists, and it is translated
			' rather than copied directly.
			.EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)

			'' 初期化済フラグ - セット 
			.IsExecuteCounterClear = source.IsExecuteCounterClear

		End With

		Return dest
	End Function
#End Region

#Region "[     Convert AuthUserSetting     ]"
	''' <summary>
	''' When the target is Nothing, a new one is created, and the caller's ByRef variable receives
	''' it. The nested parts such as FunctionLimit and TotalPrint are written into the target's
	''' existing objects, not newly created here.
	''' </summary>
	Public Shared Function ConvertAuthUserSetting(ByVal objV40AuthUserSetting As V40_Parameter.CAuthUserSetting, ByRef objV32AuthUserSetting As Parameter.CAuthUserSetting) As Parameter.CAuthUserSetting

		If objV32AuthUserSetting Is Nothing Then
			objV32AuthUserSetting = New Parameter.CAuthUserSetting
		End If

		With objV32AuthUserSetting
			.AuthNo = objV40AuthUserSetting.AuthNo
			.UserType = objV40AuthUserSetting.UserType
			.Address = objV40AuthUserSetting.Address
			.UserName = objV40AuthUserSetting.UserName
			.OverWritePassword = objV40AuthUserSetting.OverWritePassword
			.Password = objV40AuthUserSetting.Password
			.TargetTrackType = objV40AuthUserSetting.TargetTrackType
			.TrackID = objV40AuthUserSetting.TrackID
			.TrackName = objV40AuthUserSetting.TrackName

			With .FunctionLimit
				.IsEnablePrint = objV40AuthUserSetting.FunctionLimit.IsEnablePrint
				.IsEnableScan = objV40AuthUserSetting.FunctionLimit.IsEnableScan
				.IsEnablePrintSend = objV40AuthUserSetting.FunctionLimit.IsEnablePrintSend
				.IsEnableCopy = objV40AuthUserSetting.FunctionLimit.IsEnableCopy
				.IsEnableFaxSend = objV40AuthUserSetting.FunctionLimit.IsEnableFaxSend
				.IsEnableBox = objV40AuthUserSetting.FunctionLimit.IsEnableBox
				.IsEnableScanToUsb = objV40AuthUserSetting.FunctionLimit.IsEnableScanToUsb
			End With
			With .TotalPrint
				.Limit = objV40AuthUserSetting.TotalPrint.Limit
				.IsLimitOn = objV40AuthUserSetting.TotalPrint.IsLimitOn
			End With
			With .BwPrint
				.IsLimitOn = objV40AuthUserSetting.BwPrint.IsLimitOn
				.IsPrint = objV40AuthUserSetting.BwPrint.IsPrint
				.Limit = objV40AuthUserSetting.BwPrint.Limit
			End With
			With .ColorPrint
				.IsLimitOn = objV40AuthUserSetting.ColorPrint.IsLimitOn
				.IsPrint = objV40AuthUserSetting.ColorPrint.IsPrint
				.Limit = objV40AuthUserSetting.ColorPrint.Limit
			End With
			With .ColorSend
				.IsSend = objV40AuthUserSetting.ColorSend.IsSend
			End With
			With .BoxNumberLimit
				.IsLimitOn = objV40AuthUserSetting.BoxNumberLimit.IsLimitOn
				.Limit = objV40AuthUserSetting.BoxNumberLimit.Limit
				.LimitOn = objV40AuthUserSetting.BoxNumberLimit.LimitOn
				.LimitValue = objV40AuthUserSetting.BoxNumberLimit.LimitValue
			End With
		End With

		Return objV32AuthUserSetting

	End Function
#End Region

#Region "[     Convert UserTypeCounter     ]"
	''' <summary>
	''' Follows the same pattern: it creates the target if it is Nothing, copies the counter type
	''' and count, and returns the target.
	''' </summary>
	Public Shared Function ConvertTypeCounter(ByVal objV40UserTypeCounter As V40_Parameter.CTypeCounter, ByRef objV32UserTypeCounter As Parameter.CTypeCounter) As Parameter.CTypeCounter

		If objV32UserTypeCounter Is Nothing Then
			objV32UserTypeCounter = New Parameter.CTypeCounter
		End If

		With objV32UserTypeCounter
			.CounterType = objV40UserTypeCounter.CounterType
			.Count = objV40UserTypeCounter.Count
		End With

		Return objV32UserTypeCounter

	End Function
#End Region

#Region "[     Convert UserSizeCounter     ]"
	''' <summary>
	''' Mirrors ConvertTypeCounter, copying the size code and count into the given or new target.
	''' </summary>
	Public Shared Function ConvertSizeCounter(ByVal objV40UserSizeCounter As V40_Parameter.CSizeCounter, ByRef objV32UserSizeCounter As Parameter.CSizeCounter) As Parameter.CSizeCounter

		If objV32UserSizeCounter Is Nothing Then
			objV32UserSizeCounter = New Parameter.CSizeCounter
		End If

		With objV32UserSizeCounter
			.SizeCode = objV40UserSizeCounter.SizeCode
			.Count = objV40UserSizeCounter.Count
		End With

		Return objV32UserSizeCounter

	End Function
#End Region

End Class
End Namespace
