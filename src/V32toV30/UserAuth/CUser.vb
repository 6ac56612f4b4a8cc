' Converts user authentication records from the V32 data model into the V30 data model.
' CreateCollection builds a new target list by passing each source user through ConvertItem.
' MoveCollection instead overwrites existing target entries that are flagged as added or modified,
' in order. ConvertItem copies the settings through ConvertAuthUserSetting and, when a counter
' block exists, rebuilds its five counter lists through ConvertTypeCounter and ConvertSizeCounter.
' The methods are shared and keep no state between calls.
Imports V32UserAuth = DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth
Imports V32Parameter = DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter
Imports V32Common = DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common
Imports V30UserAuth = DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth
Imports V30Parameter = DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter
Imports V30Common = DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V32toV30.Common

Namespace V32toV30.UserAuth
	Public Class CUser
		' User Settings
		Public Shared Function CreateCollection(ByVal sourceList As V32UserAuth.CUserInfoCollection) As V30UserAuth.CUserInfoCollection
			' New collection
			Dim destList As V30UserAuth.CUserInfoCollection
			' An empty sourceList gives an empty collection, and each source item produces exactly
			' one added entry.
			destList = New V30UserAuth.CUserInfoCollection
			Dim objDest As V30UserAuth.CUserInfo
			For Each objSource As V32UserAuth.CUserInfo In sourceList
				' Passing Nothing as the target makes ConvertItem create a fresh V30 user; a
				' Nothing source item comes back as Nothing and is handed to Add as is.
				objDest = ConvertItem(objSource, Nothing)
				' Add to list
				destList.Add(objDest)
			Next objSource
			Return destList
		End Function
		''' <summary>
		''' Writes converted users over existing target items instead of appending, and returns how
		''' many source users were written. Returns 0 and changes nothing unless at least one target
		''' item lies from intStartIndex on.
		''' </summary>
		Public Shared Function MoveCollection(ByVal sourceList As V32UserAuth.CUserInfoCollection, ByRef destList As V30UserAuth.CUserInfoCollection, ByVal intStartIndex As Integer) As Integer
			Dim intIndex As Integer
			Dim intCount As Integer
			intCount = 0
			Dim intSourceIndex As Integer
			intSourceIndex = 0
			' This array grows by one slot for each qualifying target index, through ReDim
			' Preserve, and stays Nothing when no index qualifies.
			Dim intDestArray() As Integer
			intDestArray = Nothing
			With destList
				' When intStartIndex is at or beyond the target count, the method falls through
				' and returns 0.
				If intStartIndex <= (.Count - 1) Then
					' New items
					For intIndex = intStartIndex To .Count - 1
						' Only target entries flagged AddNew or Modified become write slots;
						' entries with any other flag keep their contents untouched. Example:
						' target flags [None, AddNew, Modified, AddNew] with intStartIndex 1
						' collect indices 1, 2 and 3, so intCount is 3.
						Select Case .Item(intIndex).EditFlag
							Case V30Common.CEnumDefine.EEditFlag.AddNew, V30Common.CEnumDefine.EEditFlag.Modified
								ReDim Preserve intDestArray(intCount)
								intDestArray(intCount) = intIndex
								intCount += 1
						End Select
					Next intIndex
					If intCount > 0 Then
						Dim objSource As V32UserAuth.CUserInfo
						' Pairs by order: the n-th non-deleted source user goes to the n-th
						' collected target index. Non-deleted users beyond intCount are not
						' written.
						For Each objSource In sourceList
							' Source users with any flag other than None, AddNew or Modified are
							' skipped and do not use up a slot. Example: with 3 slots, sources
							' [None, Delete, Modified, AddNew, None] fill indices 1, 2 and 3, and
							' the fifth source stops the loop.
							Select Case objSource.EditFlag
								Case V32Common.CEnumDefine.EEditFlag.None, V32Common.CEnumDefine.EEditFlag.AddNew, V32Common.CEnumDefine.EEditFlag.Modified
									' Not Delete data
									If intSourceIndex >= intCount Then Exit For
									' The target object is updated in place, so the return value
									' is not needed here.
									ConvertItem(objSource, .Item(intDestArray(intSourceIndex)))
									intSourceIndex += 1
								Case Else
									' No process
							End Select
						Next objSource
					End If
				End If
			End With
			' The result is the number of slots written. If there are fewer eligible sources than
			' slots, the remaining slots keep their earlier data.
			Return intSourceIndex
		End Function
		Public Shared Function ConvertItem(ByVal source As V32UserAuth.CUserInfo, ByVal dest As V30UserAuth.CUserInfo) As V30UserAuth.CUserInfo
			' Check null
			If source Is Nothing Then
				' A Nothing source leaves any supplied dest unchanged.
				Return Nothing
			End If
			' Check null to create object
			If dest Is Nothing Then
				dest = New V30UserAuth.CUserInfo
			End If
			With dest
				' AuthUserSetting is always replaced by a freshly built object, so settings
				' already held by dest are discarded rather than merged.
				.AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)
				' AuthCounter
				If source.AuthCounter IsNot Nothing Then
					' The counter block and all its lists are rebuilt from scratch. When the
					' source has no counter block, dest keeps whatever AuthCounter it already had.
					.AuthCounter = New V30Parameter.CAuthCounter()
					With .AuthCounter
						.AuthNo = source.AuthCounter.AuthNo
						.UserType = source.AuthCounter.UserType
						' TotalCounterList
						Dim intIndex As Integer
						intIndex = 0
						.TotalCounterList = New V30Parameter.CTypeCounterCollection
						For intIndex = 0 To source.AuthCounter.TotalCounterList.Count - 1
							.TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList(intIndex), Nothing))
						Next
						' CopyCounterList
						.CopyCounterList = New V30Parameter.CTypeCounterCollection
						For intIndex = 0 To source.AuthCounter.CopyCounterList.Count - 1
							.CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList(intIndex), Nothing))
						Next
						' PrintCounterList
						.PrintCounterList = New V30Parameter.CTypeCounterCollection
						For intIndex = 0 To source.AuthCounter.PrintCounterList.Count - 1
							.PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList(intIndex), Nothing))
						Next
						' ScanFaxCounterList
						.ScanFaxCounterList = New V30Parameter.CTypeCounterCollection
						For intIndex = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
							.ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(intIndex), Nothing))
						Next
						' TotalSizeCounterList
						.TotalSizeCounterList = New V30Parameter.CSizeCounterCollection
						For intIndex = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
							.TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(intIndex), Nothing))
						Next

					End With

					' ReferLicence.ReferLevelSetting
					With .AuthUserSetting.ReferLicence.ReferLevelSetting
						.IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
						.ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
					End With

					With .AuthUserSetting.ReferLicence.ReferGroupSetting
						Dim referGroupNo As Integer
						Dim objReferGroup As V30Parameter.CUserReferLicenceGroup
						' Appends twenty groups numbered "1" through "20" as strings. No group
						' data is taken from the source.
						For referGroupNo = 1 To 20
							objReferGroup = New V30Parameter.CUserReferLicenceGroup
							objReferGroup.ReferGroupNo = referGroupNo.ToString
							.ReferGroupList.Add(objReferGroup)
						Next
					End With
				End If

				' The V32 edit flag is translated to its V30 counterpart by CCommon.GetEditFlag,
				' not cast directly.
				.EditFlag = CCommon.GetEditFlag(source.EditFlag)
				.IsExecuteCounterClear = source.IsExecuteCounterClear

			End With
			Return dest
		End Function
		' User Auth Setting
		Public Shared Function ConvertAuthUserSetting(ByVal objV32AuthUserSetting As V32Parameter.CAuthUserSetting, ByRef objV30AuthUserSetting As V30Parameter.CAuthUserSetting) As V30Parameter.CAuthUserSetting
			' Create new object
			If objV30AuthUserSetting Is Nothing Then
				' Because the parameter is ByRef, a caller passing a Nothing variable receives the
				' new object in that variable as well. ConvertItem passes a literal Nothing, so
				' there only the return value matters.
				objV30AuthUserSetting = New V30Parameter.CAuthUserSetting
			End If
			With objV30AuthUserSetting
				' AuthNo
				.AuthNo = objV32AuthUserSetting.AuthNo
				' UserType 
				.UserType = objV32AuthUserSetting.UserType
				' Address
				.Address = objV32AuthUserSetting.Address
				' UserName
				.UserName = objV32AuthUserSetting.UserName
				' OverWritePassword
				.OverWritePassword = objV32AuthUserSetting.OverWritePassword
				' Password
				.Password = objV32AuthUserSetting.Password
				' TargetTrackType
				.TargetTrackType = objV32AuthUserSetting.TargetTrackType
				' TrackID
				.TrackID = objV32AuthUserSetting.TrackID
				' TrackName
				.TrackName = objV32AuthUserSetting.TrackName

				' FunctionLimit
				With .FunctionLimit
					' FunctionLimit and the other nested blocks below are not replaced. Their
					' values are copied into the objects the V30 setting already holds.
					.IsEnablePrint = objV32AuthUserSetting.FunctionLimit.IsEnablePrint
					.IsEnableScan = objV32AuthUserSetting.FunctionLimit.IsEnableScan
					.IsEnablePrintSend = objV32AuthUserSetting.FunctionLimit.IsEnablePrintSend
					.IsEnableCopy = objV32AuthUserSetting.FunctionLimit.IsEnableCopy
					.IsEnableFaxSend = objV32AuthUserSetting.FunctionLimit.IsEnableFaxSend
					.IsEnableBox = objV32AuthUserSetting.FunctionLimit.IsEnableBox
				End With

				' TotalPrint
				With .TotalPrint
					.Limit = objV32AuthUserSetting.TotalPrint.Limit
					.IsLimitOn = objV32AuthUserSetting.TotalPrint.IsLimitOn
				End With

				' BwPrint
				With .BwPrint
					.IsLimitOn = objV32AuthUserSetting.BwPrint.IsLimitOn
					.IsPrint = objV32AuthUserSetting.BwPrint.IsPrint
					.Limit = objV32AuthUserSetting.BwPrint.Limit
				End With

				' ColorPrint
				With .ColorPrint
					.IsLimitOn = objV32AuthUserSetting.ColorPrint.IsLimitOn
					.IsPrint = objV32AuthUserSetting.ColorPrint.IsPrint
					.Limit = objV32AuthUserSetting.ColorPrint.Limit
				End With

				' ColorSend
				With .ColorSend
					.IsSend = objV32AuthUserSetting.ColorSend.IsSend
				End With

				' BoxNumberLimit
				With .BoxNumberLimit
					.IsLimitOn = objV32AuthUserSetting.BoxNumberLimit.IsLimitOn
					.Limit = objV32AuthUserSetting.BoxNumberLimit.Limit
					' Both limit pairs, IsLimitOn/Limit and LimitOn/LimitValue, are copied
					' unchanged with no reconciliation between them.
					.LimitOn = objV32AuthUserSetting.BoxNumberLimit.LimitOn
					.LimitValue = objV32AuthUserSetting.BoxNumberLimit.LimitValue
				End With
			End With

			Return objV30AuthUserSetting
		End Function
		''' <summary>
		''' Copies the counter type and count into the given object, or into a new one when the
		''' argument is Nothing; the ByRef parameter also hands the new object back to the caller's
		''' variable.
		''' </summary>
		Public Shared Function ConvertTypeCounter(ByVal objV32UserTypeCounter As V32Parameter.CTypeCounter, ByRef objV30UserTypeCounter As V30Parameter.CTypeCounter) As V30Parameter.CTypeCounter
			If objV30UserTypeCounter Is Nothing Then
				objV30UserTypeCounter = New V30Parameter.CTypeCounter
			End If
			With objV30UserTypeCounter
				.CounterType = objV32UserTypeCounter.CounterType
				.Count = objV32UserTypeCounter.Count
			End With
			Return objV30UserTypeCounter
		End Function
		''' <summary>
		''' Works the same way as ConvertTypeCounter but for size-keyed counters, copying SizeCode
		''' and Count.
		''' </summary>
		Public Shared Function ConvertSizeCounter(ByVal objV32UserSizeCounter As V32Parameter.CSizeCounter, ByRef objV30UserSizeCounter As V30Parameter.CSizeCounter) As V30Parameter.CSizeCounter
			If objV30UserSizeCounter Is Nothing Then
				objV30UserSizeCounter = New V30Parameter.CSizeCounter
			End If
			With objV30UserSizeCounter
				.SizeCode = objV32UserSizeCounter.SizeCode
				.Count = objV32UserSizeCounter.Count
			End With
			Return objV30UserSizeCounter
		End Function

	End Class
End Namespace
