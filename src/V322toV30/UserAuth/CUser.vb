' Converts user-authentication records from the V322 data model into the V30 model.
' CreateCollection builds a fresh V30 list, while MoveCollection writes converted records into
' existing V30 entries that are flagged new or modified. Both hand each record to ConvertItem,
' which builds the user setting through ConvertAuthUserSetting and rebuilds each counter list
' through ConvertTypeCounter and ConvertSizeCounter. It then maps the edit flag through CCommon.
' The class keeps no state, so its shared methods can be called in any order.
Imports DRADEVIO.bt.psa.v4.DataObjectV322
Imports DRADEVIO.bt.psa.v3.DataObjectV30
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV30.Common
Imports V322 = DRADEVIO.bt.psa.v4.DataObjectV322
Imports V30 = DRADEVIO.bt.psa.v3.DataObjectV30

Namespace V322toV30.UserAuth
    Public Class CUser

#Region "リスト変換"

	''' <summary>
	''' リスト変換
	''' </summary>
	''' <param name="sourceList"></param>
	''' <returns>生成されたコレクション</returns>
	''' <remarks></remarks>
        Public Shared Function CreateCollection(ByVal sourceList As V322.Device.UserAuth.CUserInfoCollection) As V30.Device.UserAuth.CUserInfoCollection
	    ' Every source record, deleted ones included, produces one entry in the same order; a
	    ' Nothing source adds Nothing, because ConvertItem returns Nothing for it.
	    Dim destList As New V30.Device.UserAuth.CUserInfoCollection
	    For Each source As V322.Device.UserAuth.CUserInfo In sourceList
		destList.Add(ConvertItem(source, Nothing))
	    Next

	    Return destList
	End Function

	''' <summary>
	''' リスト変換
	''' </summary>
	''' <param name="sourceList"></param>
	''' <param name="destList"></param>
	''' <param name="intStartIndex"></param>
	''' <returns>移し変えられた数量</returns>
	''' <remarks></remarks>
        Public Shared Function MoveCollection(ByVal sourceList As V322.Device.UserAuth.CUserInfoCollection, _
	             ByRef destList As V30.Device.UserAuth.CUserInfoCollection, ByVal intStartIndex As Integer) As Integer

	    Dim i As Integer
	    Dim intIndexCount As Integer = 0
	    ' Holds the destination indexes to overwrite; it stays Nothing until the first NEW or
	    ' MODIFY slot is found, then grows by one element per slot.
	    Dim arrIndex As Integer() = Nothing
	    Dim intCopyCount As Integer = 0

	    With destList
		' Nothing is copied and 0 is returned unless intStartIndex is below destList.Count.
		If intStartIndex <= .Count - 1 Then
		    '追加・更新対象のインデックスを取得
		    For i = intStartIndex To .Count - 1
			' Only slots whose V30 edit flag is NEW or MODIFY become targets; every other slot,
			' and every slot before intStartIndex, is left untouched.
			Select Case .Item(i).EditFlag
			    Case V30.Device.Common.CEnumDefine.EEditFlag.NEW, _
				 V30.Device.Common.CEnumDefine.EEditFlag.MODIFY

				ReDim Preserve arrIndex(intIndexCount)
				arrIndex(intIndexCount) = i
				intIndexCount = intIndexCount + 1
			End Select
		    Next

		    'コピー処理
		    If intIndexCount > 0 Then
			' Non-deleted sources fill the collected slots in order. Example: slots 3 and 5 with
			' sources A (NEW), B (DELETE), C (MODIFY) put A into 3 and C into 5, and 2 is
			' returned. Sources beyond the collected slots are not copied.
			For Each source As V322.Device.UserAuth.CUserInfo In sourceList
			    ' Each V322 record takes the next target slot unless it is flagged DELETE, and
			    ' records flagged NON are copied too. A flag value not listed in any Case is
			    ' skipped in the same way as DELETE.
			    Select Case source.EditFlag
				Case V322.Device.Common.CEnumDefine.EEditFlag.DELETE
				    '削除データは処理しない
				Case V322.Device.Common.CEnumDefine.EEditFlag.NEW, _
				     V322.Device.Common.CEnumDefine.EEditFlag.MODIFY, _
				     V322.Device.Common.CEnumDefine.EEditFlag.NON

				    ' ConvertItem writes into the existing destination object in place, so the
				    ' collection entry itself is not replaced. With three target slots and one
				    ' live source, 1 is returned and the other two slots keep their earlier
				    ' contents.
				    ConvertItem(source, .Item(arrIndex(intCopyCount)))
				    intCopyCount = intCopyCount + 1
				    If intCopyCount >= intIndexCount Then Exit For

			    End Select

			Next
		    End If
		End If
	    End With

	    Return intCopyCount

	End Function

	''' <summary>
	''' レコード変換
	''' </summary>
	''' <param name="source"></param>
	''' <param name="dest"></param>
	''' <returns></returns>
	''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As V322.Device.UserAuth.CUserInfo, ByVal dest As V30.Device.UserAuth.CUserInfo) As V30.Device.UserAuth.CUserInfo
	    If source Is Nothing Then
		'ArgumentNullExceptionをスローすると呼び出し元でNothingかどうか確認しなければならないため、return Nothingとする
		Return Nothing
	    End If

	    'コピー先未作成の場合、コピー先を作成する
	    If dest Is Nothing Then
		' When a dest is supplied, as MoveCollection does, its fields are overwritten on that same
		' object and that reference is returned.
		dest = New V30.Device.UserAuth.CUserInfo
	    End If

	    Dim i As Integer
	    Dim j As Integer

	    With dest
		' AuthUserSetting is always replaced by a newly built object, so nothing from a setting
		' already on dest survives.
		.AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)

		' When the source has no counter object, dest.AuthCounter is not touched. The
		' refer-licence settings below are skipped as well, since they sit inside this branch.
		If Not source.AuthCounter Is Nothing Then
		    .AuthCounter = New V30.Device.UserAuth.Parameter.CAuthCounter
		    With .AuthCounter
			.AuthNo = source.AuthCounter.AuthNo
			.UserType = source.AuthCounter.UserType

			i = 0
			' Each counter list is rebuilt from scratch, so the V30 list has exactly as many
			' entries as the V322 list, in the same order. An empty source list gives an empty V30
			' list.
			.TotalCounterList = New V30.Device.UserAuth.Parameter.CTypeCounterCollection
			For i = 0 To source.AuthCounter.TotalCounterList.Count - 1
			    .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList.Item(i), Nothing))
			Next

			.CopyCounterList = New V30.Device.UserAuth.Parameter.CTypeCounterCollection
			For i = 0 To source.AuthCounter.CopyCounterList.Count - 1
			    .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList.Item(i), Nothing))
			Next

			.PrintCounterList = New V30.Device.UserAuth.Parameter.CTypeCounterCollection
			For i = 0 To source.AuthCounter.PrintCounterList.Count - 1
			    .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList.Item(i), Nothing))
			Next

			.ScanFaxCounterList = New V30.Device.UserAuth.Parameter.CTypeCounterCollection
			For i = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
			    .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList.Item(i), Nothing))
			Next

			.TotalSizeCounterList = New V30.Device.UserAuth.Parameter.CSizeCounterCollection
			For i = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
			    .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList.Item(i), Nothing))
			Next

		    End With

		    ' ConvertAuthUserSetting does not copy the refer-licence part, so the refer-level
		    ' values are filled in here on the setting it just built.
		    With .AuthUserSetting.ReferLicence.ReferLevelSetting
			.IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
			.ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
		    End With

		    With .AuthUserSetting.ReferLicence.ReferGroupSetting
			' Appends twenty refer-group entries whose numbers are the strings "1" to "20"; no
			' group data is taken from the source.
			For j = 1 To 20
			    Dim licinceRefer As New V30.Device.UserAuth.Parameter.CUserReferLicenceGroup

			    licinceRefer.ReferGroupNo = j.ToString
			    .ReferGroupList.Add(licinceRefer)
			Next
		    End With
		End If

		' The edit flag is mapped after the nested data and applies whether or not counters were
		' present.
		.EditFlag = CCommon.GetEditFlag(source.EditFlag)
		.IsExecuteCounterClear = source.IsExecuteCounterClear
	    End With

	    Return dest

	End Function


	''' <summary>
	''' レコード変換
	''' </summary>
	''' <param name="source"></param>
	''' <param name="dest"></param>
	''' <returns></returns>
	''' <remarks></remarks>
        Public Shared Function ConvertAuthUserSetting(ByVal source As V322.Device.UserAuth.Parameter.CAuthUserSetting, ByRef dest As V30.Device.UserAuth.Parameter.CAuthUserSetting) As V30.Device.UserAuth.Parameter.CAuthUserSetting

	    ' dest is ByRef, so a setting created here is also handed back through the argument. The
	    ' nested groups below are filled by assigning into the sub-objects dest already holds, not
	    ' by replacing them.
	    If dest Is Nothing Then
		dest = New V30.Device.UserAuth.Parameter.CAuthUserSetting
	    End If

	    With dest
		.AuthNo = source.AuthNo
		.UserType = source.UserType
		.Address = source.Address
		.UserName = source.UserName
		.OverWritePassword = source.OverWritePassword
		.Password = source.Password
		.TargetTrackType = source.TargetTrackType
		.TrackID = source.TrackID
		.TrackName = source.TrackName
		With .FunctionLimit
		    .IsEnablePrint = source.FunctionLimit.IsEnablePrint
		    .IsEnableScan = source.FunctionLimit.IsEnableScan
		    .IsEnablePrintSend = source.FunctionLimit.IsEnablePrintSend
		    .IsEnableCopy = source.FunctionLimit.IsEnableCopy
		    .IsEnableFaxSend = source.FunctionLimit.IsEnableFaxSend
		    .IsEnableBox = source.FunctionLimit.IsEnableBox
		End With
		With .TotalPrint
		    .Limit = source.TotalPrint.Limit
		    .IsLimitOn = source.TotalPrint.IsLimitOn
		End With
		With .BwPrint
		    .IsLimitOn = source.BwPrint.IsLimitOn
		    .IsPrint = source.BwPrint.IsPrint
		    .Limit = source.BwPrint.Limit
		End With
		With .ColorPrint
		    .IsLimitOn = source.ColorPrint.IsLimitOn
		    .IsPrint = source.ColorPrint.IsPrint
		    .Limit = source.ColorPrint.Limit
		End With
		With .ColorSend
		    .IsSend = source.ColorSend.IsSend
		End With
		' Both the IsLimitOn/Limit pair and the LimitOn/LimitValue pair are carried across
		' unchanged.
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
	''' タイプカウンタ変換
	''' </summary>
	''' <param name="source"></param>
	''' <param name="dest"></param>
	''' <returns></returns>
	''' <remarks></remarks>
        Public Shared Function ConvertTypeCounter(ByVal source As V322.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As V30.Device.UserAuth.Parameter.CTypeCounter) As V30.Device.UserAuth.Parameter.CTypeCounter

	    ' Copies the counter type and count as they are; a supplied dest is overwritten in place
	    ' and also returned.
	    If dest Is Nothing Then
		dest = New V30.Device.UserAuth.Parameter.CTypeCounter
	    End If

	    With dest
		.CounterType = source.CounterType
		.Count = source.Count
	    End With

	    Return dest

	End Function

	''' <summary>
	''' サイズカウンタ変換
	''' </summary>
	''' <param name="source"></param>
	''' <param name="dest"></param>
	''' <returns></returns>
	''' <remarks></remarks>
        Public Shared Function ConvertSizeCounter(ByVal source As V322.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As V30.Device.UserAuth.Parameter.CSizeCounter) As V30.Device.UserAuth.Parameter.CSizeCounter

	    ' Follows the same pattern as ConvertTypeCounter, keyed by size code instead of counter
	    ' type.
	    If dest Is Nothing Then
		dest = New V30.Device.UserAuth.Parameter.CSizeCounter
	    End If

	    With dest
		.SizeCode = source.SizeCode
		.Count = source.Count
	    End With
	    Return dest

	End Function

#End Region

    End Class
End Namespace
