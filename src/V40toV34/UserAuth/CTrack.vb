' Converts user-authorization track records from the V40 data-object model into the V34 model,
' either into a new collection or into existing V34 items. CreateCollection converts every V40
' item into a fresh V34 object. MoveCollection instead pairs changed V40 items, in order, with the
' V34 items already flagged as added or edited, and overwrites those items in place. Both go
' through ConvertItem, which rebuilds the track setting and, when present, the track counter and
' its five counter lists through ConvertTypeCounter and ConvertSizeCounter. All members are
' shared, and nothing is kept between calls.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV34.Common
Namespace V40toV34.UserAuth
	Public Class CTrack
#Region " Public method "
        ''' <summary>
        ''' Copy collection data to new collection
        ''' </summary>
        ''' <param name="sourceList">Need to convert</param>
        ''' <returns>Collection data after converted</returns>
        Public Shared Function CreateCollection(ByVal sourceList As DataObjectV40.Device.UserAuth.CTrackInfoCollection) As DataObjectV34.Device.UserAuth.CTrackInfoCollection
            ' Each item is converted with a Nothing destination, so every entry is a new V34
            ' object. A Nothing source item makes ConvertItem return Nothing, and that value is
            ' added as is.
            Dim destList As New DataObjectV34.Device.UserAuth.CTrackInfoCollection
            For Each sourceItem As DataObjectV40.Device.UserAuth.CTrackInfo In sourceList
                destList.Add(ConvertItem(sourceItem, Nothing))
            Next
            Return destList
        End Function
        ''' <summary>
        ''' Copy collection data into the added or edited items of the current collection
        ''' </summary>
        ''' <param name="sourceList">Need to convert</param>
        ''' <param name="destList">Collection has been copy</param>
        ''' <param name="intStartIndex">First index of the current collection to check</param>
        ''' <returns>Number of TrackInfo item has been copied</returns>
        Public Shared Function MoveCollection(ByVal sourceList As DataObjectV40.Device.UserAuth.CTrackInfoCollection, ByRef destList As DataObjectV34.Device.UserAuth.CTrackInfoCollection, ByVal intStartIndex As Integer) As Integer
            Dim i As Integer
            Dim intAddIndexArray() As Integer = Nothing
            Dim intAddCount As Integer = 0
            Dim intCopyCount As Integer = 0
            ' destList is passed ByRef, but the reference is never reassigned; only the items it
            ' holds are changed.
            With destList
                ' When intStartIndex is past the last index, nothing is scanned and 0 is
                ' returned.
                If intStartIndex <= (.Count - 1) Then
                    ' The first pass records the indexes of destination items from intStartIndex
                    ' onward whose flag is eAdd or eEdit. These become the target slots, in
                    ' ascending order.
                    For i = intStartIndex To .Count - 1
                        Select Case .Item(i).EditFlag
                            Case DataObjectV34.Device.Common.CEnumDefine.EEditFlag.eAdd, DataObjectV34.Device.Common.CEnumDefine.EEditFlag.eEdit
                                ' The array grows by one slot per match, so its length always
                                ' equals intAddCount.
                                ReDim Preserve intAddIndexArray(intAddCount)
                                intAddIndexArray(intAddCount) = i
                                intAddCount += 1
                        End Select
                    Next
                    ' The source list is only walked when at least one target slot was found.
                    If intAddCount > 0 Then
                        For Each sourceItem As DataObjectV40.Device.UserAuth.CTrackInfo In sourceList
                            Select Case sourceItem.EditFlag
                                ' Source items flagged add, delete or edit fill the target slots
                                ' in order, and unchanged source items are skipped. For example,
                                ' suppose the targets are indexes 3 and 5 and the source flags run
                                ' none, eEdit, eDelete, eAdd. Then source 1 goes to dest 3 and
                                ' source 2 goes to dest 5, and the loop stops before source 3.
                                Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.eAdd, DataObjectV40.Device.Common.CEnumDefine.EEditFlag.eDelete, DataObjectV40.Device.Common.CEnumDefine.EEditFlag.eEdit
                                    ' Once every target slot is filled, any remaining changed
                                    ' source items are left unconverted.
                                    If intCopyCount >= intAddCount Then Exit For
                                    ' The existing V34 object is passed as the destination, so its
                                    ' fields are overwritten in place and the returned reference
                                    ' can be ignored.
                                    ConvertItem(sourceItem, .Item(intAddIndexArray(intCopyCount)))
                                    intCopyCount += 1
                            End Select
                        Next
                    End If
                End If
            End With
            ' The count can be below intAddCount when the source has fewer changed items than
            ' there are target slots. The extra targets keep their old contents.
            Return intCopyCount
        End Function
#End Region
        ''' <summary>
        ''' Convert DataObject from DataObjectV40 to DataObjectV34
        ''' </summary>
        ''' <param name="source">DataObjectV40 need to convert</param>
        ''' <param name="dest">DataObjectV34 variable after converted</param>
        ''' <returns>DataObjectV34 after converted</returns>
        Public Shared Function ConvertItem(ByVal source As DataObjectV40.Device.UserAuth.CTrackInfo, ByVal dest As DataObjectV34.Device.UserAuth.CTrackInfo) As DataObjectV34.Device.UserAuth.CTrackInfo
            ' A Nothing source returns Nothing and leaves any given destination untouched.
            If source Is Nothing Then Return Nothing
            ' With a destination supplied, that object is updated in place; otherwise a new one is
            ' created and returned.
            If dest Is Nothing Then dest = New DataObjectV34.Device.UserAuth.CTrackInfo
            With dest
                ' TrackSetting is always replaced by a newly built object rather than reusing the
                ' destination's. ConvertTrackSetting reads the source members without a null
                ' check, so source.TrackSetting is expected to be set.
                .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)
                ' When the source has no TrackCounter, the destination keeps whatever TrackCounter
                ' it already had.
                If Not source.TrackCounter Is Nothing Then
                    ' A new counter object with new lists is built each time, so converting into
                    ' the same destination twice does not append duplicate counters.
                    .TrackCounter = New DataObjectV34.Device.UserAuth.Parameter.CTrackCounter
                    With .TrackCounter
                        .TrackID = source.TrackCounter.TrackID
                        .TrackType = source.TrackCounter.TrackType
                        'Convert TotalCounterList
                        Dim i As Integer = 0
                        .TotalCounterList = New DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection
                        ' An empty source list gives a loop from 0 to -1, which runs no times and
                        ' leaves an empty collection.
                        For i = 0 To source.TrackCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList(i), Nothing))
                        Next
                        'Convert CopyCounterList
                        .CopyCounterList = New DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.TrackCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList(i), Nothing))
                        Next
                        'Convert PrintCounterList
                        .PrintCounterList = New DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.TrackCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList(i), Nothing))
                        Next
                        'Convert ScanFaxCounterList
                        .ScanFaxCounterList = New DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(i), Nothing))
                        Next
                        'Convert TotalSizeCounterList
                        .TotalSizeCounterList = New DataObjectV34.Device.UserAuth.Parameter.CSizeCounterCollection
                        For i = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                            ' Size counters hold a SizeCode instead of a CounterType, so they go
                            ' through ConvertSizeCounter.
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(i), Nothing))
                        Next
                    End With
                End If
                ' The V40 edit flag is mapped to the V34 enumeration by CCommon.GetEditFlag, not
                ' copied directly. This matters to MoveCollection, which selects items by this
                ' flag.
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear
            End With
            Return dest
        End Function
        ''' <summary>
        ''' Convert TrackSetting from DataObjectV40 to DataObjectV34
        ''' </summary>
        ''' <param name="source">DataObjectV40 need to be converted</param>
        ''' <param name="dest">DataObjectV34 after converted</param>
        ''' <returns>DataObjectV34 after converted</returns>
        Public Shared Function ConvertTrackSetting(ByVal source As DataObjectV40.Device.UserAuth.Parameter.CTrackSetting, ByRef dest As DataObjectV34.Device.UserAuth.Parameter.CTrackSetting) As DataObjectV34.Device.UserAuth.Parameter.CTrackSetting
            ' dest is ByRef, so a caller variable holding Nothing also receives the new object.
            ' ConvertItem passes a literal Nothing and uses only the return value.
            If dest Is Nothing Then dest = New DataObjectV34.Device.UserAuth.Parameter.CTrackSetting
            With dest
                .TrackID = source.TrackID
                .TrackType = source.TrackType
                .TrackName = source.TrackName
                .TrackInfo = source.TrackInfo
                .EnableTrackPassword = source.EnableTrackPassword
                .TrackPassword = source.TrackPassword
                ' The grouped limits are written field by field into the destination's existing
                ' sub-objects rather than replaced, so dest must already hold TotalPrint, BwPrint,
                ' ColorPrint, ColorSend and BoxNumberLimit.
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
                ' Only the IsSend setting is carried over for ColorSend.
                With .ColorSend
                    .IsSend = source.ColorSend.IsSend
                End With
                ' BoxNumberLimit has two pairs of limit fields, IsLimitOn/Limit and
                ' LimitOn/LimitValue, and all four are copied straight across.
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
        ''' Convert TypeCounter from DataObjectV40 to DataObjectV34
        ''' </summary>
        ''' <param name="source">DataObjectV40 need to convert</param>
        ''' <param name="dest">DataObjectV34 after converted</param>
        ''' <returns>DataObjectV34 after converted</returns>
        Public Shared Function ConvertTypeCounter(ByVal source As DataObjectV40.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As DataObjectV34.Device.UserAuth.Parameter.CTypeCounter) As DataObjectV34.Device.UserAuth.Parameter.CTypeCounter
            ' A Nothing dest is replaced by a new counter and also handed back through the ByRef
            ' argument. The type and count are copied unchanged.
            If dest Is Nothing Then dest = New DataObjectV34.Device.UserAuth.Parameter.CTypeCounter
            With dest
                .CounterType = source.CounterType
                .Count = source.Count
            End With
            Return dest
        End Function
        ''' <summary>
        ''' Convert SizeCounter from DataObjectV40 to DataObjectV34
        ''' </summary>
        ''' <param name="source">DataObjectV40 need to convert</param>
        ''' <param name="dest">DataObjectV34 after converted</param>
        ''' <returns>DataObjectV34 after converted</returns>
        Public Shared Function ConvertSizeCounter(ByVal source As DataObjectV40.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As DataObjectV34.Device.UserAuth.Parameter.CSizeCounter) As DataObjectV34.Device.UserAuth.Parameter.CSizeCounter
            ' This follows the same pattern as ConvertTypeCounter, with the size code in place of
            ' the counter type.
            If dest Is Nothing Then dest = New DataObjectV34.Device.UserAuth.Parameter.CSizeCounter
            With dest
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With
            Return dest
        End Function
	End Class
End Namespace
