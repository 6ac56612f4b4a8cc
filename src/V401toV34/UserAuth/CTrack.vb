' Converts track records, with their settings and usage counters, from the V401 data objects to
' the V34 data objects. CreateCollection builds a new V34 collection and passes Nothing as the
' target, so every item is a new object. MoveCollection instead fills existing V34 slots whose
' edit flag is Empty or SystemEmpty, overwriting them in place. ConvertItem hands the setting
' block to ConvertTrackSetting and each counter entry to ConvertTypeCounter or ConvertSizeCounter,
' then maps the edit flag through CCommon.GetEditFlag.
Imports DRADEVIO.bt.psa.v4.DataObjectV401
 
Namespace V401toV34.UserAuth
	Public Class CTrack
#Region "CREATE COLLECTION"
		 ''' <summary>
		 ''' The result keeps the source count and order. A Nothing entry in sourceList makes
		 ''' ConvertItem return Nothing, and that Nothing is added as an item.
		 ''' </summary>
		 Public Overloads Shared Function CreateCollection(ByVal sourceList As DataObjectV401.Device.UserAuth.CTrackInfoCollection) As DataObjectV34.Device.UserAuth.CTrackInfoCollection
		   
 			Dim dest As New DataObjectV34.Device.UserAuth.CTrackInfoCollection()
			
			For Each activeObject As DataObjectV401.Device.UserAuth.CTrackInfo In sourceList
				dest.Add(ConvertItem(activeObject, Nothing))
			Next
			
			Return dest
		End Function
	    
	    ''' <summary>
	    ''' Returns how many source items were written into free slots. Example: destList has 5
	    ''' items, intStartIndex is 1, and items 2 and 4 are Empty, so the free slots are {2, 4}.
	    ''' Source items are flagged Add, another flag, Modified, NoModified. Add goes to slot 2,
	    ''' the other is skipped, Modified goes to slot 4, and the loop stops, returning 2.
	    ''' </summary>
	    Public Overloads Shared Function MoveCollection(ByVal sourceList As DataObjectV401.Device.UserAuth.CTrackInfoCollection, ByRef destList As DataObjectV34.Device.UserAuth.CTrackInfoCollection, ByVal intStartIndex As Integer) As Integer
	        Dim i As Integer
	        Dim intCounter As Integer = 0
	        ' Grows by one element for each free slot found. It stays Nothing when none is found,
	        ' which is why the intCounter > 0 check guards its use.
	        Dim intEmptyIndex() As Integer = Nothing
	        Dim intSourceIndex As Integer = 0

	        With destList
                ' Only runs when intStartIndex is at or before the last index. Otherwise nothing is
                ' changed and 0 is returned.
                If intStartIndex <= (destList.Count - 1) Then
                    ' Only slots from intStartIndex to the end are scanned, so earlier free slots
                    ' are never reused.
                    For i = intStartIndex To destList.Count - 1
                        Select Case .Item(i).EditFlag
                            Case DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Empty
                                ReDim Preserve intEmptyIndex(intCounter)
                                intEmptyIndex(intCounter) = i
                                intCounter += 1
							Case DataObjectV34.Device.Common.CEnumDefine.EEditFlag.SystemEmpty
                                ReDim Preserve intEmptyIndex(intCounter)
                                intEmptyIndex(intCounter) = i
                                intCounter += 1
                        End Select
                    Next
                    ' Only Add, Modified and NoModified items are written. Items with any other
                    ' flag are skipped and use no slot. Such items beyond the free slots are not
                    ' written.
                    If intCounter > 0 Then
						For Each activeObject As DataObjectV401.Device.UserAuth.CTrackInfo In sourceList
							' Stops once every free slot is filled. Without this check,
							' intEmptyIndex(intSourceIndex) would index past the end of the array.
							If intSourceIndex >= intCounter Then Exit For
							Select Case activeObject.EditFlag
								Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Add
									' The existing slot object is passed as the target, so its
									' fields are overwritten and the reference held by destList
									' stays the same.
									ConvertItem(activeObject, .Item(intEmptyIndex(intSourceIndex)))
									intSourceIndex += 1
								Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Modified
									ConvertItem(activeObject, .Item(intEmptyIndex(intSourceIndex)))
									intSourceIndex += 1
								Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.NoModified
									ConvertItem(activeObject, .Item(intEmptyIndex(intSourceIndex)))
									intSourceIndex += 1
							End Select
						Next
                    End If
                End If
            End With
            Return intSourceIndex
        End Function
	    
	    ''' <summary>
	    ''' Returns Nothing when source is Nothing. Otherwise it fills dest, creating it if it is
	    ''' Nothing, and returns it. When source.TrackCounter is Nothing, dest.TrackCounter is left
	    ''' as it was, so a reused slot keeps its old counters.
	    ''' </summary>
	    Public Overloads Shared Function ConvertItem(ByVal source As DataObjectV401.Device.UserAuth.CTrackInfo, ByVal dest As DataObjectV34.Device.UserAuth.CTrackInfo) As DataObjectV34.Device.UserAuth.CTrackInfo
		    
		    If source Is Nothing Then Return Nothing
	        If dest Is Nothing Then dest = New DataObjectV34.Device.UserAuth.CTrackInfo()
			Dim j As Integer
            With dest
				' Nothing is passed, so a new setting object always replaces dest.TrackSetting
				' instead of updating the one already there.
				.TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)
				If Not source.TrackCounter Is Nothing Then
	                ' A new counter object and new lists replace any existing ones, so a reused
	                ' slot keeps no old entries. Entries are copied in source index order.
	                .TrackCounter = New DataObjectV34.Device.UserAuth.Parameter.CTrackCounter() 
					With .TrackCounter 
						.TrackID = source.TrackCounter.TrackID
                        .TrackType = source.TrackCounter.TrackType
                        j = 0
                        .TotalCounterList = New DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For j = 0 To source.TrackCounter.TotalCounterList.Count - 1
							.TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList(j), Nothing))
                        Next
                        .CopyCounterList = New DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For j = 0 To source.TrackCounter.CopyCounterList.Count - 1
							.CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList(j), Nothing))
                        Next
                        .PrintCounterList = New DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For j = 0 To source.TrackCounter.PrintCounterList.Count - 1
							.PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList(j), Nothing))
                        Next
                        .ScanFaxCounterList = New DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For j = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
							.ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(j), Nothing))
                        Next 
                        .TotalSizeCounterList = New DataObjectV34.Device.UserAuth.Parameter.CSizeCounterCollection()
                        For j = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
							.TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(j), Nothing))
                        Next
					End With
				End If
				' The flag is mapped between the two enum types by GetEditFlag rather than
				' assigned directly.
				.EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear                
			End With
            Return dest
		End Function  
		
	    ''' <summary>
	    ''' Copies field by field into the existing TotalPrint, BwPrint, ColorPrint, ColorSend and
	    ''' BoxNumberLimit sub-objects of dest rather than creating them, so those must be
	    ''' non-Nothing. Because dest is ByRef, a caller variable that was Nothing receives the new
	    ''' object.
	    ''' </summary>
	    Public Overloads Shared Function ConvertTrackSetting(ByVal source As DataObjectV401.Device.UserAuth.Parameter.CTrackSetting, ByRef dest As DataObjectV34.Device.UserAuth.Parameter.CTrackSetting) As DataObjectV34.Device.UserAuth.Parameter.CTrackSetting
			If dest Is Nothing Then dest = New DataObjectV34.Device.UserAuth.Parameter.CTrackSetting()
	        With dest
                .TrackID = source.TrackID
                .TrackType = source.TrackType
                .TrackName = source.TrackName
				.TrackInfo = source.TrackInfo
                .EnableTrackPassword = source.EnableTrackPassword
                .TrackPassword = source.TrackPassword 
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
                ' Both the IsLimitOn/Limit pair and the LimitOn/LimitValue pair are copied as
                ' separate fields.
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
	    ''' Copies the counter type and its count. A Nothing target is replaced by a new object,
	    ''' which is also written back through ByRef.
	    ''' </summary>
	    Public Overloads Shared Function ConvertTypeCounter(ByVal source As DataObjectV401.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As DataObjectV34.Device.UserAuth.Parameter.CTypeCounter) As DataObjectV34.Device.UserAuth.Parameter.CTypeCounter
			If dest Is Nothing Then dest = New DataObjectV34.Device.UserAuth.Parameter.CTypeCounter()
	        With dest
                .CounterType = source.CounterType
                .Count = source.Count
            End With
            Return dest
		End Function
		
		''' <summary>
		''' Same pattern as ConvertTypeCounter, keyed by SizeCode instead of CounterType.
		''' </summary>
		Public Overloads Shared Function ConvertSizeCounter(ByVal source As DataObjectV401.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As DataObjectV34.Device.UserAuth.Parameter.CSizeCounter) As DataObjectV34.Device.UserAuth.Parameter.CSizeCounter
            If dest Is Nothing Then dest = New DataObjectV34.Device.UserAuth.Parameter.CSizeCounter()
            With dest
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With
            Return dest
        End Function
#End Region
	End Class
End Namespace
