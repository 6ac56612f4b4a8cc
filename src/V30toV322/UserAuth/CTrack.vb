Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV322.Common
Namespace V30toV322.UserAuth
''' <summary>Convert data class Ver3.0 to Ver3.2.2</summary>
Public Class CTrack
#Region "Methods"
    'CreateCollection
    '	[Purpose]	Create a for-object track information collection
    '	[Argument]	sourceList: Ver3.0 track information collection,
    '	[Return]	Created collection
    '	[Creation]	2009/07 
    Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfoCollection) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfoCollection
        Dim tempDest As New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfoCollection
        For Each item As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfo In sourceList
            tempDest.Add(ConvertItem(item, Nothing))
        Next
        Return tempDest
    End Function

    'MoveCollection
    '	[Purpose]	Create a for-object track information collection
    '	[Argument]	sourceList: Ver3.0 track infromation collection
    '  		        destList: Ver4 track information collection
    ' 		        intStartIndex: Adding start position
    '	[Return]	Number of track information added on
    '	[Creation]	2009/07 
    Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfoCollection, _
                                            ByRef destList As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfoCollection, _
                                            ByVal intStartIndex As Integer) As Integer
        Dim intCnt As Integer, intHasNumber As Integer
        Dim arrIndex() As Integer = Nothing
        intHasNumber = 0
        Dim tmpIndex As Integer = 0
        With destList

            ' The scan only runs when intStartIndex is at most .Count - 1. Otherwise nothing is
            ' written and 0 is returned.
            If intStartIndex <= .Count - 1 Then
                'Get position to which to add
                For intCnt = intStartIndex To .Count - 1
                    ' Collects, in order, the indexes of destination entries flagged ADD or
                    ' UPDATEINCLUDE. Each one becomes a slot for the next qualifying source item.
                    ' For example, with start 2 and flags ADD, other, UPDATEINCLUDE, ADD at
                    ' indexes 2 to 5, arrIndex becomes {2, 4, 5}.
                    Select Case .Item(intCnt).EditFlag
                        Case DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.ADD, _
                            DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.UPDATEINCLUDE
                            ' The array grows by one element per match, so its length always
                            ' equals intHasNumber.
                            ReDim Preserve arrIndex(intHasNumber)
                            arrIndex(intHasNumber) = intCnt
                            intHasNumber += 1
                    End Select
                Next
                If intHasNumber > 0 Then
                    'Put data into destination collection
                    For Each item As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfo In sourceList
                        ' Only source items flagged Add, Delete or Update take a slot. Other flags
                        ' are skipped and use none. With the slots {2, 4, 5} above and source
                        ' flags Add, other, Update, entries 2 and 4 are filled and 2 is returned.
                        Select Case item.EditFlag
                            Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Add, _
                                DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Delete, _
                                DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Update
                                'Put data into each position
                                If tmpIndex >= intHasNumber Then Exit For
                                ConvertItem(item, (.Item(arrIndex(tmpIndex))))
                                ' Each item converted in place advances to the next collected
                                ' slot. The final value is the count of entries filled.
                                tmpIndex += 1
                        End Select
                    Next
                End If
            End If
        End With
        Return tmpIndex
    End Function

    'ConvertItem
    '	[Purpose]	Convert one object of Ver3.0 track information into for-object V4 one
    '	[Argument]	source: Ver3.0 track information ,
    '               dest: 	for-object V4 track information
    '	[Return]	for-object track information
    '	[Creation]	2009/07 
    Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfo, _
                        ByVal dest As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfo) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfo
        ' A missing source yields Nothing, so CreateCollection adds Nothing to its result for such
        ' an item.
        If source Is Nothing Then Return Nothing
        ' dest is passed ByVal, so a newly created object reaches the caller only through the
        ' return value. In MoveCollection the existing entry is changed in place.
        If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfo
        With dest
            ' The track setting is always replaced by a new object, even when dest already holds
            ' one.
            .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)
            Dim intCnt As Integer
            ' If the source has no counter, any counter already on dest is left as it was.
            If source.TrackCounter IsNot Nothing Then
                .TrackCounter = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTrackCounter
                With .TrackCounter
                    .TrackID = source.TrackCounter.TrackID
                    .TrackType = source.TrackCounter.TrackType

                    intCnt = 0
                    ' Each counter list is rebuilt from scratch, so existing counters on dest are
                    ' dropped. The source lists must be non-Nothing.
                    .TotalCounterList = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection
                    For intCnt = 0 To source.TrackCounter.TotalCounterList.Count - 1
                        .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList(intCnt), Nothing))
                    Next
                    .CopyCounterList = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection
                    For intCnt = 0 To source.TrackCounter.CopyCounterList.Count - 1
                        .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList(intCnt), Nothing))
                    Next
                    .PrintCounterList = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection
                    For intCnt = 0 To source.TrackCounter.PrintCounterList.Count - 1
                        .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList(intCnt), Nothing))
                    Next
                    .ScanFaxCounterList = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection
                    For intCnt = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                        .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(intCnt), Nothing))
                    Next
                    .TotalSizeCounterList = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounterCollection
                    For intCnt = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                        .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(intCnt), Nothing))
                    Next
                End With
            End If
            ' The edit flag is mapped between the two enum types rather than copied directly.
            .EditFlag = CCommon.GetEditFlag(source.EditFlag)
            .IsExecuteCounterClear = source.IsExecuteCounterClear
        End With
        Return dest
    End Function

    'ConvertTrackSetting
    '	[Purpose]	Convert one object of Ver3.0 track setting into for-object V4
    '	[Argument]	source: Ver3.0 track setting ,
    '               dest: 	for-object V4 track setting
    '	[Return]	for-object track setting
    '	[Creation]	2009/07 
    Public Shared Function ConvertTrackSetting(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTrackSetting, _
                        ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTrackSetting) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTrackSetting
        ' dest is ByRef, so a caller's Nothing variable receives the new object.
        If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTrackSetting
        With dest
            ' source and each of its sub-settings are dereferenced without checks, so they must
            ' not be Nothing. The sub-objects on dest must already exist.
            .TrackID = source.TrackID
            .TrackType = source.TrackType
            .TrackName = source.TrackName
            .TrackInfo = source.TrackInfo
            .EnableTrackPassword = source.EnableTrackPassword
            .TrackPassword = source.TrackPassword

            ' The limit values are copied as they are. Their ranges are not checked here.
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
                ' Only IsSend is carried over for colour send.
                .IsSend = source.ColorSend.IsSend
            End With

            With .BoxNumberLimit
                .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                .Limit = source.BoxNumberLimit.Limit
                .LimitOn = source.BoxNumberLimit.LimitOn
                .LimitValue = source.BoxNumberLimit.LimitValue
            End With

        End With
        Return dest
    End Function

    'ConvertTypeCounter
    '	[Purpose]	Convert one object of type counter Ver3.0 into for-object V4 one
    '	[Argument]	source: Ver3.0 type counter ,
    '               dest: 	for-object V4 type counter
    '	[Return]	for-object type counter
    '	[Creation]	2009/07 
    Public Shared Function ConvertTypeCounter(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter, _
                        ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter
        ' With dest Nothing, a new counter is created and the caller's variable is set to it.
        If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter
        With dest
            .CounterType = source.CounterType
            .Count = source.Count
        End With
        Return dest
    End Function

    'ConvertSizeCounter
    '	[Purpose]	Convert one object of size counter into for-object V4 one
    '	[Argument]	source: Ver3.0 size counter 
    '               dest: 	for-object V4 size counter
    '	[Return]	for-object size counter
    '	[Creation]	2009/07 
    Public Shared Function ConvertSizeCounter(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter, _
                        ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter
        ' A size counter copies the size code and count only. An existing dest is overwritten in
        ' place.
        If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter
        With dest
            .SizeCode = source.SizeCode
            .Count = source.Count
        End With
        Return dest
    End Function
#End Region
End Class
End Namespace
