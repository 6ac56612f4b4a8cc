' Converts user-auth track data from the V401 data objects into the V322 data objects. ConvertItem
' does the core work: it fills one V322 track from a V401 track, handing the settings block to
' ConvertTrackSetting and each counter entry to ConvertTypeCounter or ConvertSizeCounter.
' CreateCollection builds a new V322 collection by converting every source item. MoveCollection
' instead writes source data into existing destination items that are flagged Update or Insert,
' starting at a given index. Edit flags are mapped through CCommon.GetEditFlag rather than copied,
' because the two versions use different enums.
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common

Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter

Namespace V401toV322.UserAuth
    Public Class CTrack
        ''' <summary>
        ''' Each source item becomes a newly allocated V322 item, in source order, because Nothing
        ''' is passed as the destination. A Nothing source item adds a Nothing entry, since
        ''' ConvertItem returns Nothing for it. An empty sourceList gives an empty collection.
        ''' </summary>
        Public Overloads Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CTrackInfoCollection) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfoCollection
            Dim destList As New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfoCollection
            Dim source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CTrackInfo
            For Each source In sourceList
                destList.Add(ConvertItem(source, Nothing))
            Next

            Return destList
        End Function

        ''' <summary>
        ''' Returns how many destination items were overwritten. Only the items inside destList
        ''' change; the collection keeps its count and order.
        ''' </summary>
        Public Overloads Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CTrackInfoCollection, ByRef destList As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfoCollection, ByVal intStartIndex As Integer) As Integer
            Dim j As Integer
            Dim k As Integer = 0

            Dim arrInt() As Integer = Nothing
            Dim intArrLen As Integer = 0
            Dim intIndex As Integer = 0

            With destList
                ' A start index past the last slot returns 0 and leaves destList untouched.
                ' A start on the final element scans that element only.
                If intStartIndex > .Count - 1 Then
                    k = 0
                    Return k
                End If

                ' Collects the indexes of destination entries whose V322 flag is Update or Insert.
                ' For example, with a start of 1 and flags Update, NoTouch, Insert, Update at
                ' indexes 0 to 3, arrInt ends as {2, 3}.
                For j = intStartIndex To .Count - 1
                    Select Case .Item(j).EditFlag
                        Case DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Update, DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Insert
                            'new changes
                        Case Else
                            Continue For
                    End Select
                    ' ReDim Preserve grows the array by one slot for each match and keeps the
                    ' earlier indexes. arrInt stays Nothing when nothing matches, which is why the
                    ' loop below runs only when intArrLen is greater than 0.
                    ReDim Preserve arrInt(intArrLen)
                    arrInt(intArrLen) = j
                    intArrLen = intArrLen + 1
                Next

                If intArrLen > 0 Then
                    Dim sourceItem As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CTrackInfo
                    ' Source items flagged New, NoTouch or Update are paired with targets by
                    ' position: the first match fills arrInt(0), the next fills arrInt(1). Matching
                    ' source items beyond the last target are not copied.
                    For Each sourceItem In sourceList
                        Select Case sourceItem.EditFlag
                            ' CEnumDefine here resolves through the V401 Common import, so these
                            ' are source-side flags, unlike the V322 flags tested above. A source
                            ' item with any other flag is skipped and uses up no target slot.
                            Case CEnumDefine.EEditFlag.[New], CEnumDefine.EEditFlag.NoTouch, CEnumDefine.EEditFlag.Update
                                ' With two targets and three matching source items, the third item
                                ' ends the loop, and the method returns 2.
                                If intIndex >= intArrLen Then Exit For
                                ' The existing target object is filled in place, so the return
                                ' value of ConvertItem is not needed.
                                ConvertItem(sourceItem, .Item(arrInt(intIndex)))
                                intIndex = intIndex + 1
                        End Select
                    Next
                End If
            End With

            ' intIndex equals the number of targets filled. It is 0 when no destination was
            ' flagged or no source item matched.
            k = intIndex
            Return k
        End Function

        ''' <summary>
        ''' A Nothing source returns Nothing and leaves dest untouched. When dest is given, its
        ''' fields are overwritten and the same object is returned; otherwise a new object is
        ''' created.
        ''' </summary>
        Public Overloads Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CTrackInfo, ByVal dest As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfo) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfo
            If source Is Nothing Then Return Nothing

            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfo
            End If

            With dest
                ' Passing Nothing makes ConvertTrackSetting build a fresh settings object, so any
                ' setting already on dest is replaced rather than updated.
                .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)

                ' When the source has no counter, dest keeps whatever counter it already had.
                ' Otherwise the counter is rebuilt as a whole.
                If Not source.TrackCounter Is Nothing Then
                    .TrackCounter = New CTrackCounter
                    With .TrackCounter
                        .TrackID = source.TrackCounter.TrackID
                        .TrackType = source.TrackCounter.TrackType

                        Dim i As Integer = 0

                        'total
                        .TotalCounterList = New CTypeCounterCollection
                        ' Each of the five lists starts empty and is filled in source order, so
                        ' entries dest held before do not survive. Each source list is read
                        ' without a null check.
                        For i = 0 To source.TrackCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList(i), Nothing))
                        Next

                        'copy
                        .CopyCounterList = New CTypeCounterCollection
                        For i = 0 To source.TrackCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList(i), Nothing))
                        Next

                        'print
                        .PrintCounterList = New CTypeCounterCollection
                        For i = 0 To source.TrackCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList(i), Nothing))
                        Next

                        'scan/fax
                        .ScanFaxCounterList = New CTypeCounterCollection
                        For i = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(i), Nothing))
                        Next

                        'Size Counter
                        .TotalSizeCounterList = New CSizeCounterCollection
                        For i = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(i), Nothing))
                        Next

                    End With
                End If

                ' The flag is translated between the version-specific enums, not assigned
                ' directly.
                .EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear

            End With

            Return dest
        End Function

        ''' <summary>
        ''' The nested blocks, such as TotalPrint and BwPrint, are written into sub-objects that
        ''' already exist on dest, so dest must arrive with them in place. source and its
        ''' sub-objects are read without null checks. Because dest is passed ByRef, a newly created
        ''' object also reaches the caller through the argument.
        ''' </summary>
        Public Overloads Shared Function ConvertTrackSetting(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTrackSetting, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTrackSetting) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTrackSetting
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTrackSetting
            End If

            With dest
                .TrackID = source.TrackID
                .TrackType = source.TrackType
                .TrackName = source.TrackName
                .TrackInfo = source.TrackInfo
                .EnableTrackPassword = source.EnableTrackPassword
                .TrackPassword = source.TrackPassword

                'total print
                With .TotalPrint
                    .Limit = source.TotalPrint.Limit
                    .IsLimitOn = source.TotalPrint.IsLimitOn
                End With

                'bw print
                With .BwPrint
                    .IsLimitOn = source.BwPrint.IsLimitOn
                    .IsPrint = source.BwPrint.IsPrint
                    .Limit = source.BwPrint.Limit
                End With

                'color print
                With .ColorPrint
                    .IsLimitOn = source.ColorPrint.IsLimitOn
                    .IsPrint = source.ColorPrint.IsPrint
                    .Limit = source.ColorPrint.Limit
                End With

                'color send
                With .ColorSend
                    ' Only IsSend is carried across for color sending.
                    .IsSend = source.ColorSend.IsSend
                End With

                'box number limit
                With .BoxNumberLimit
                    .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                    .Limit = source.BoxNumberLimit.Limit

                    ' The box limit carries two pairs, IsLimitOn with Limit and LimitOn with
                    ' LimitValue. The two pairs are copied independently of each other.
                    .LimitOn = source.BoxNumberLimit.LimitOn
                    .LimitValue = source.BoxNumberLimit.LimitValue
                End With

            End With

            Return dest
        End Function

        ''' <summary>
        ''' Copies the counter type and its count. ConvertItem passes the Nothing literal, so it
        ''' takes the new object from the return value.
        ''' </summary>
        Public Overloads Shared Function ConvertTypeCounter(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter
            End If

            With dest
                .CounterType = source.CounterType
                .Count = source.Count
            End With

            Return dest
        End Function

        ''' <summary>
        ''' Same as the type counter, but each entry is keyed by SizeCode instead of a counter type.
        ''' </summary>
        Public Overloads Shared Function ConvertSizeCounter(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter
            End If

            With dest
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With

            Return dest
        End Function

    End Class
End Namespace
