' Converts user-authentication track records from the V401 device data model into the V40 model,
' one field at a time. CreateCollection builds a new V40 collection, while MoveCollection writes
' converted items into reusable slots of an existing one. Both rely on ConvertItem, which hands
' the setting block to ConvertTrackSetting and each counter entry to ConvertTypeCounter or
' ConvertSizeCounter. All methods are Shared and keep no state between calls.
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V401toV40.Common
Namespace V401toV40.UserAuth
	Public Class CTrack
		''' <summary>
		''' Passes Nothing as the destination, so every source item becomes a fresh V40 object,
		''' appended in source order; a Nothing source item adds a Nothing entry.
		''' </summary>
		Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CTrackInfoCollection) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfoCollection
			Dim objDest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfoCollection = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfoCollection
			Dim objTrackInfo As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CTrackInfo
			For Each objTrackInfo In sourceList
				objDest.Add(ConvertItem(objTrackInfo, Nothing))
			Next
			CreateCollection = objDest
		End Function
		''' <summary>
		''' Overwrites existing slots of destList instead of appending, and returns how many source
		''' items were written. Nothing is written unless intStartIndex is at most Count - 1.
		''' </summary>
		Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CTrackInfoCollection, _
											ByRef destList As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfoCollection, _
											ByVal intStartIndex As Integer) As Integer
			Dim intIndex As Integer
			' Grows by one element per matching slot through ReDim Preserve, and stays Nothing
			' when no slot qualifies.
			Dim intTargetList() As Integer = Nothing
			Dim intTargetCount As Integer = 0
			Dim intSourceCount As Integer = 0
			Dim objTrackInfo As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CTrackInfo
			With destList
				If intStartIndex <= .Count - 1 Then
					For intIndex = intStartIndex To .Count - 1
						' Only slots flagged Deleted or Added count as reusable, collected in
						' ascending index order; slots with any other flag are never touched.
						' Example: flags None, Deleted, Added, Updated at indexes 1 to 4 with
						' intStartIndex 1 give targets {2, 3}.
						Select Case .Item(intIndex).EditFlag
							Case _
							DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag. _
								Deleted, _
							DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag. _
								Added
								ReDim Preserve intTargetList(intTargetCount)
								intTargetList(intTargetCount) = intIndex
								intTargetCount += 1
						End Select
					Next
					If intTargetCount > 0 Then
						For Each objTrackInfo In sourceList
							' Source items with any flag other than Added, None or Updated consume
							' no slot. Example: with targets {2, 3} and source flags Added,
							' Deleted, None, the first item goes to slot 2, the second is skipped,
							' the third goes to slot 3, and 2 is returned.
							Select Case objTrackInfo.EditFlag
								Case _
								DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag. _
									Added, _
								DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag. _
									None, _
								DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag. _
									Updated
									' Once every target slot is filled, the remaining source items
									' are dropped rather than appended.
									If intSourceCount >= intTargetCount Then Exit For
									' The return value is ignored because ConvertItem fills the
									' existing slot object in place.
									ConvertItem(objTrackInfo, .Item(intTargetList(intSourceCount)))
									intSourceCount += 1
							End Select
						Next
					End If
				End If
			End With
			MoveCollection = intSourceCount
		End Function
		''' <summary>
		''' Returns Nothing for a Nothing source without creating a destination; otherwise reuses
		''' dest when given and builds a new object when it is Nothing.
		''' </summary>
		Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CTrackInfo, _
											ByVal dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfo) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfo
			If source Is Nothing Then
				ConvertItem = Nothing
				Exit Function
			End If
			If dest Is Nothing Then
				dest = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfo
			End If
			Dim intCntIndex As Integer
			With dest
				' Passing Nothing means dest always receives a newly built setting object,
				' replacing any it held; source.TrackSetting must be set, as its members are read
				' directly.
				.TrackSetting = _
					ConvertTrackSetting(source.TrackSetting, Nothing)
				' When the source has no counter, a reused dest keeps whatever TrackCounter it
				' already had.
				If Not source.TrackCounter Is Nothing Then
					.TrackCounter = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTrackCounter
					With .TrackCounter
						.TrackID = source.TrackCounter.TrackID
						.TrackType = source.TrackCounter.TrackType
						intCntIndex = 0
						.TotalCounterList = _
							New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
						' Each counter list is rebuilt from scratch, so earlier entries in a
						' reused dest are discarded; an empty source list leaves an empty
						' collection.
						For intCntIndex = 0 To source.TrackCounter.TotalCounterList.Count - 1
							.TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList(intCntIndex), Nothing))
						Next
						.CopyCounterList = _
							New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
						For intCntIndex = 0 To source.TrackCounter.CopyCounterList.Count - 1
							.CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList(intCntIndex), Nothing))
						Next
						.PrintCounterList = _
							New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
						For intCntIndex = 0 To source.TrackCounter.PrintCounterList.Count - 1
							.PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList(intCntIndex), Nothing))
						Next
						.ScanFaxCounterList = _
							New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
						For intCntIndex = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
							.ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(intCntIndex), Nothing))
						Next
						.TotalSizeCounterList = _
							New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounterCollection
						For intCntIndex = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
							.TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(intCntIndex), Nothing))
						Next
					End With
				End If
				' The two EditFlag enums are distinct types, so the value goes through GetEditFlag
				' instead of being assigned directly.
				.EditFlag = CCommon.GetEditFlag(source.EditFlag)
				.IsExecuteCounterClear = source.IsExecuteCounterClear
			End With
			ConvertItem = dest
		End Function
		''' <summary>
		''' Because dest is ByRef, a destination created here is also written back to the caller's
		''' variable.
		''' </summary>
		Public Shared Function ConvertTrackSetting(ByVal source As _
												DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTrackSetting, _
													ByRef dest As _
												DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTrackSetting) As _
															DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter. _
																	CTrackSetting
			If dest Is Nothing Then
				dest = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTrackSetting
			End If
			With dest
				.TrackID = source.TrackID
				.TrackType = source.TrackType
				.TrackName = source.TrackName
				.TrackInfo = source.TrackInfo
				.EnableTrackPassword = source.EnableTrackPassword
				.TrackPassword = source.TrackPassword
				' Values are written into dest's existing limit sub-objects rather than new ones,
				' so those sub-objects and the matching source ones must already exist.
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
				With .BoxNumberLimit
					.IsLimitOn = source.BoxNumberLimit.IsLimitOn
					.Limit = source.BoxNumberLimit.Limit
					.LimitOn = source.BoxNumberLimit.LimitOn
					.LimitValue = source.BoxNumberLimit.LimitValue
				End With
			End With
			ConvertTrackSetting = dest
		End Function
		''' <summary>
		''' Copies the counter type and count; a Nothing dest is replaced by a new object, which
		''' also reaches the caller through ByRef.
		''' </summary>
		Public Shared Function ConvertTypeCounter(ByVal source As _
												DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter, _
												  ByRef dest As _
												DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounter) As _
															DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter. _
																	CTypeCounter
			If dest Is Nothing Then
				dest = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounter
			End If
			With dest
				.CounterType = source.CounterType
				.Count = source.Count
			End With
			ConvertTypeCounter = dest
		End Function
		''' <summary>
		''' Same pattern as ConvertTypeCounter, copying the size code and count.
		''' </summary>
		Public Shared Function ConvertSizeCounter(ByVal source As _
												DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter, _
												ByRef dest As _
														DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter. _
																CSizeCounter) As _
															DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter. _
																	CSizeCounter
			If dest Is Nothing Then
				dest = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounter
			End If
			With dest
				.SizeCode = source.SizeCode
				.Count = source.Count
			End With
			ConvertSizeCounter = dest
		End Function
	End Class
End Namespace
