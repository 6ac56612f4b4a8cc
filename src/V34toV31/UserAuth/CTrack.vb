' Converts track records from the V34 device data objects into the V31 ones. CreateCollection
' builds a new V31 collection from every source item, while MoveCollection writes converted items
' over existing destination entries that are marked DLT or NON. Both routes go through
' ConvertItem, which fills one V31 item field by field and hands the setting block and each
' counter entry to ConvertTrackSetting, ConvertTypeCounter and ConvertSizeCounter. The class keeps
' no state, so these functions can be called in any order.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V34toV31.Common.CCommon
Imports DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine
Imports V31M34D = DRADEVIO.bt.psa.v3.DataObjectV31.Device
Imports V34M34D = DRADEVIO.bt.psa.v4.DataObjectV34.Device

Namespace V34toV31.UserAuth
Public Class CTrack

#Region "CreateCollection"
    ''' <summary>
    ''' Converts every source item, whatever its edit flag, and keeps the source order. A Nothing
    ''' destination makes ConvertItem allocate a fresh V31 item each time.
    ''' </summary>
    Public Shared Function CreateCollection(ByVal sourceList As V34M34D.UserAuth.CTrackInfoCollection) As V31M34D.UserAuth.CTrackInfoCollection

        Dim convertedList As New V31M34D.UserAuth.CTrackInfoCollection

        '---Unity to Unity
        For Each sourceItem As V34M34D.UserAuth.CTrackInfo In sourceList
            convertedList.Add(ConvertItem(sourceItem, Nothing))
        Next

        Return convertedList

    End Function
#End Region

#Region "MoveCollection"
    ''' <summary>
    ''' Reuses destination slots at or after intStartIndex whose flag is DLT or NON, filling them in
    ''' order with source items flagged NEW, DSBL_ENBL or UPD, and returns how many were written.
    ''' For example, with destination flags UPD, DLT, NON at indexes 2 to 4 and source flags NEW,
    ''' UPD, DLT, NEW, slots 3 and 4 take the first two items, the DLT item is skipped, the last NEW
    ''' finds no slot, and 2 is returned.
    ''' </summary>
    Public Shared Function MoveCollection(ByVal sourceList As V34M34D.UserAuth.CTrackInfoCollection, _
    ByRef destList As V31M34D.UserAuth.CTrackInfoCollection, _
    ByVal intStartIndex As Integer _
    ) As Integer

        ' i counts reusable slots, ii counts slots already written, and j walks the destination.
        Dim i As Integer = 0
        Dim ii As Integer = 0
        Dim j As Integer = 0
        ' Stays Nothing when no slot qualifies; the i > 0 check below keeps it from being indexed
        ' then.
        Dim changeArray() As Integer = Nothing

        Dim convertedList As V31M34D.UserAuth.CTrackInfoCollection = destList

        ' When intStartIndex is past the last index, nothing is reused and 0 is returned.
        If intStartIndex <= (convertedList.Count - 1) Then
            '---Collect convertedList positions that can be reused
            For j = intStartIndex To convertedList.Count - 1
                ' The destination flag is read through the V31 EEditFlag enum, while source flags
                ' below use the V34 enum.
                Select Case CType(convertedList.Item(j).EditFlag, EEditFlag)
                    Case EEditFlag.DLT, EEditFlag.NON
                    Case Else
                        Continue For
                End Select
                ' Grows the index list by one entry per reusable slot.
                ReDim Preserve changeArray(i)
                changeArray(i) = j
                i += 1
            Next

            If i > 0 Then
                '---Assign sourceList position to Added and Modified array index
                For Each sourceItem As V34M34D.UserAuth.CTrackInfo In sourceList

                    '---Convert sourceList Added or Modified items to convertedList collection
                    Select Case sourceItem.EditFlag
                        ' Items with any other flag are passed over and use up no slot.
                        Case V34M34D.Common.CEnumDefine.EEditFlag.NEW, _
                             V34M34D.Common.CEnumDefine.EEditFlag.DSBL_ENBL, _
                             V34M34D.Common.CEnumDefine.EEditFlag.UPD
                            ' Once every reusable slot is filled, the remaining source items are
                            ' left unconverted; the return value tells the caller how many were
                            ' placed.
                            If ii >= i Then Exit For
                            ' The existing destination item is overwritten in place, so the
                            ' returned reference is not needed.
                            ConvertItem(sourceItem, convertedList(changeArray(ii)))
                            ii += 1
                    End Select
                Next
            End If
        End If

        ' Clears only the local reference; the caller's collection keeps the updated items.
        convertedList = Nothing

        Return ii

    End Function
#End Region

#Region "ConvertItem"
    ''' <summary>
    ''' Returns Nothing for a Nothing source; otherwise fills dest, creating it first when it is
    ''' Nothing, and returns it.
    ''' </summary>
    Public Shared Function ConvertItem(ByVal source As V34M34D.UserAuth.CTrackInfo, _
    ByVal dest As V31M34D.UserAuth.CTrackInfo) As V31M34D.UserAuth.CTrackInfo

        If (source Is Nothing) Then
            Return Nothing
        ElseIf (dest Is Nothing) Then
            Dim target As New V31M34D.UserAuth.CTrackInfo
            dest = target
        End If


        Dim i As Integer

        With dest
            ' Passing Nothing makes a new V31 setting every time, replacing any setting dest
            ' already held.
            .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)
            ' When the source has no counter, dest keeps whatever counter it had, which matters
            ' for items reused by MoveCollection.
            If Not (source.TrackCounter Is Nothing) Then
                ' A new counter and new lists are built, so entries already on a reused item are
                ' replaced rather than merged.
                .TrackCounter = New V31M34D.UserAuth.Parameter.CTrackCounter
                With .TrackCounter
                    .TrackID = source.TrackCounter.TrackID
                    .TrackType = source.TrackCounter.TrackType
                    i = 0
                    .TotalCounterList = New V31M34D.UserAuth.Parameter.CTypeCounterCollection
                    For i = 0 To source.TrackCounter.TotalCounterList.Count - 1
                        .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList(i), Nothing))
                    Next
                    .CopyCounterList = New V31M34D.UserAuth.Parameter.CTypeCounterCollection
                    For i = 0 To source.TrackCounter.CopyCounterList.Count - 1
                        .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList(i), Nothing))
                    Next
                    .PrintCounterList = New V31M34D.UserAuth.Parameter.CTypeCounterCollection
                    For i = 0 To source.TrackCounter.PrintCounterList.Count - 1
                        .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList(i), Nothing))
                    Next
                    .ScanFaxCounterList = New V31M34D.UserAuth.Parameter.CTypeCounterCollection
                    For i = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                        .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(i), Nothing))
                    Next
                    .TotalSizeCounterList = New V31M34D.UserAuth.Parameter.CSizeCounterCollection
                    For i = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                        .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(i), Nothing))
                    Next
                End With
            End If
            ' The V34 flag is converted through GetEditFlag from the imported common module.
            .EditFlag = GetEditFlag(source.EditFlag)
            .IsExecuteCounterClear = source.IsExecuteCounterClear
        End With
        Return dest

    End Function
#End Region

#Region "Convert TrackSetting (CTrackSetting)"
    ''' <summary>
    ''' The source is read without a Nothing check, so it must be set. Because the target is ByRef,
    ''' a caller's variable holding Nothing receives the new object.
    ''' </summary>
    Public Shared Function ConvertTrackSetting(ByVal objV34TrackSetting As V34M34D.UserAuth.Parameter.CTrackSetting, _
    ByRef objV31TrackSetting As V31M34D.UserAuth.Parameter.CTrackSetting) As V31M34D.UserAuth.Parameter.CTrackSetting

        If objV31TrackSetting Is Nothing Then
            objV31TrackSetting = New V31M34D.UserAuth.Parameter.CTrackSetting
        End If

        With objV31TrackSetting
            .TrackID = objV34TrackSetting.TrackID
            .TrackType = objV34TrackSetting.TrackType
            .TrackName = objV34TrackSetting.TrackName
            .TrackInfo = objV34TrackSetting.TrackInfo
            .EnableTrackPassword = objV34TrackSetting.EnableTrackPassword
            .TrackPassword = objV34TrackSetting.TrackPassword
            ' Sub-blocks are copied member by member into the V31 setting's own sub-objects rather
            ' than sharing the V34 ones.
            With .TotalPrint
                .Limit = objV34TrackSetting.TotalPrint.Limit
                .IsLimitOn = objV34TrackSetting.TotalPrint.IsLimitOn
            End With
            With .BwPrint
                .IsLimitOn = objV34TrackSetting.BwPrint.IsLimitOn
                .IsPrint = objV34TrackSetting.BwPrint.IsPrint
                .Limit = objV34TrackSetting.BwPrint.Limit
            End With
            With .ColorPrint
                .IsLimitOn = objV34TrackSetting.ColorPrint.IsLimitOn
                .IsPrint = objV34TrackSetting.ColorPrint.IsPrint
                .Limit = objV34TrackSetting.ColorPrint.Limit
            End With
            With .ColorSend
                .IsSend = objV34TrackSetting.ColorSend.IsSend
            End With
            With .BoxNumberLimit
                .IsLimitOn = objV34TrackSetting.BoxNumberLimit.IsLimitOn
                .Limit = objV34TrackSetting.BoxNumberLimit.Limit
                .LimitOn = objV34TrackSetting.BoxNumberLimit.LimitOn
                .LimitValue = objV34TrackSetting.BoxNumberLimit.LimitValue
            End With
        End With

        Return objV31TrackSetting

    End Function
#End Region

#Region "Convert TypeCounter (CTypeCounterCollection)"
    ''' <summary>
    ''' Copies the counter type and count; as with the other converters, a Nothing target is
    ''' replaced by a new object that is also written back to the caller's variable.
    ''' </summary>
    Public Shared Function ConvertTypeCounter(ByVal objV34TrackTypeCounter As V34M34D.UserAuth.Parameter.CTypeCounter, _
    ByRef objV31TrackTypeCounter As V31M34D.UserAuth.Parameter.CTypeCounter) As V31M34D.UserAuth.Parameter.CTypeCounter

        If objV31TrackTypeCounter Is Nothing Then
            objV31TrackTypeCounter = New V31M34D.UserAuth.Parameter.CTypeCounter
        End If


        With objV31TrackTypeCounter
            .CounterType = objV34TrackTypeCounter.CounterType
            .Count = objV34TrackTypeCounter.Count
        End With

        Return objV31TrackTypeCounter

    End Function
#End Region

#Region "Convert SizeCounter (CSizeCounterCollection)"
    ''' <summary>
    ''' Copies the size code and count under the same rules as ConvertTypeCounter, and the source
    ''' entry must not be Nothing.
    ''' </summary>
    Public Shared Function ConvertSizeCounter(ByVal objV34TrackSizeCounter As V34M34D.UserAuth.Parameter.CSizeCounter, _
    ByRef objV31TrackSizeCounter As V31M34D.UserAuth.Parameter.CSizeCounter) As V31M34D.UserAuth.Parameter.CSizeCounter

        If objV31TrackSizeCounter Is Nothing Then
            objV31TrackSizeCounter = New V31M34D.UserAuth.Parameter.CSizeCounter
        End If


        With objV31TrackSizeCounter
            .SizeCode = objV34TrackSizeCounter.SizeCode
            .Count = objV34TrackSizeCounter.Count
        End With

        Return objV31TrackSizeCounter

    End Function
#End Region

End Class
End Namespace
