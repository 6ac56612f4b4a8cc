' Converts user-authentication track data from v3 data objects into their v4.01 counterparts.
' CreateCollection builds a new v4 collection, whereas MoveCollection writes into selected entries
' of an existing one. Both pass every item through ConvertItem, which hands the nested pieces to
' ConvertTrackSetting, ConvertTypeCounter and ConvertSizeCounter. Each of these converters fills a
' given target or creates one when the target is Nothing. All members are Shared and keep no state
' between calls.
Namespace V30toV401.UserAuth
Public Class CTrack

#Region "Public Method"
    ''' <summary>
    ''' Produces a new v4 collection with one entry per source item, in source order. Passing
    ''' Nothing as the target makes ConvertItem create a new object each time. A Nothing source item
    ''' is added as Nothing.
    ''' </summary>
    Public Shared Function CreateCollection(ByVal sourceList As v3.DataObjectV30.Device.UserAuth.CTrackInfoCollection) As v4.DataObjectV401.Device.UserAuth.CTrackInfoCollection
        CreateCollection = New v4.DataObjectV401.Device.UserAuth.CTrackInfoCollection
        For Each item As v3.DataObjectV30.Device.UserAuth.CTrackInfo In sourceList
            CreateCollection.Add(ConvertItem(item, Nothing))
        Next
    End Function

    ''' <summary>
    ''' Overwrites existing destination entries in place rather than appending, and returns how many
    ''' were written. Example: with intStartIndex 2 and destination flags Add at 2, none at 3 and
    ''' Delete at 4, the collected indices are {2, 4}. Source flags Update, none, Add, Delete then
    ''' send source 0 to index 2 and source 2 to index 4. Source 3 ends the loop, and 2 is returned.
    ''' </summary>
    Public Shared Function MoveCollection(ByVal sourceList As v3.DataObjectV30.Device.UserAuth.CTrackInfoCollection, _
                ByRef destList As v4.DataObjectV401.Device.UserAuth.CTrackInfoCollection, _
                ByVal intStartIndex As Integer) As Integer
        Dim lngIndex As Integer
        Dim lngProcessNo As Integer = 0
        Dim lngListCount As Integer = 0
        Dim alngDestIndex() As Integer = Nothing
        ' Only runs when at least one destination entry remains from intStartIndex onward;
        ' otherwise 0 is returned and destList is untouched.
        If intStartIndex <= destList.Count - 1 Then
            ' Only destination entries flagged Delete or Add become targets. Entries flagged
            ' Update are skipped here, even though source items flagged Update are written.
            For lngIndex = intStartIndex To destList.Count - 1
                Select Case destList.Item(lngIndex).EditFlag
                    Case v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Delete, _
                         v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Add
                        ' The index array grows by one slot per match, so it holds exactly
                        ' lngListCount entries.
                        ReDim Preserve alngDestIndex(lngListCount)
                        alngDestIndex(lngListCount) = lngIndex
                        lngListCount += 1
                    Case Else
                End Select
            Next
            If lngListCount > 0 Then
                ' The n-th source item flagged Delete, Update or Add is written into the n-th
                ' collected destination index. Such source items beyond the collected indices
                ' are not written.
                For Each sourceItem As v3.DataObjectV30.Device.UserAuth.CTrackInfo In sourceList
                    Select Case sourceItem.EditFlag
                        Case v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Delete, _
                             v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Update, _
                             v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Add
                            If lngProcessNo >= lngListCount Then Exit For
                            ' ConvertItem changes the fields of the existing destination object,
                            ' so the entry in destList is updated without being replaced.
                            ConvertItem(sourceItem, destList.Item(alngDestIndex(lngProcessNo)))
                            lngProcessNo += 1
                        Case Else
                    End Select
                Next
            End If
        End If
        MoveCollection = lngProcessNo
    End Function

    ''' <summary>
    ''' Returns Nothing for a Nothing source; otherwise it fills dest, creating it if absent, and
    ''' returns it. Because dest is passed by value, a newly created object reaches the caller only
    ''' through the return value.
    ''' </summary>
    Public Shared Function ConvertItem(ByVal source As v3.DataObjectV30.Device.UserAuth.CTrackInfo, _
                ByVal dest As v4.DataObjectV401.Device.UserAuth.CTrackInfo) _
            As v4.DataObjectV401.Device.UserAuth.CTrackInfo
        Dim lngIndex As Integer
        If source Is Nothing Then
            Return Nothing
        End If
        If dest Is Nothing Then
            dest = New v4.DataObjectV401.Device.UserAuth.CTrackInfo
        End If
        With dest
            ' Nothing is passed as the target, so the setting is always a newly built object and
            ' any setting dest already had is discarded.
            .TrackSetting = ConvertTrackSetting(source.TrackSetting, _
                    Nothing)

            ' When the source has no counter, dest keeps whatever TrackCounter it already held.
            If Not source.TrackCounter Is Nothing Then
                .TrackCounter = New v4.DataObjectV401.Device.UserAuth.Parameter.CTrackCounter
                With .TrackCounter
                    .TrackID = source.TrackCounter.TrackID
                    .TrackType = source.TrackCounter.TrackType
                    lngIndex = 0
                    ' Each of the five counter lists is rebuilt from scratch in source order. The
                    ' source lists are read through Count, so each must exist whenever a
                    ' TrackCounter is present.
                    .TotalCounterList = New v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection
                    For lngIndex = 0 To source.TrackCounter.TotalCounterList.Count - 1
                        .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList(lngIndex), _
                                Nothing))
                    Next
                    .CopyCounterList = New v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection
                    For lngIndex = 0 To source.TrackCounter.CopyCounterList.Count - 1
                        .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList(lngIndex), _
                                Nothing))
                    Next
                    .PrintCounterList = New v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection
                    For lngIndex = 0 To source.TrackCounter.PrintCounterList.Count - 1
                        .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList(lngIndex), _
                                Nothing))
                    Next
                    .ScanFaxCounterList = New v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection
                    For lngIndex = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                        .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(lngIndex), _
                                Nothing))
                    Next
                    .TotalSizeCounterList = New v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounterCollection
                    For lngIndex = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                        .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(lngIndex), _
                                Nothing))
                    Next
                End With
            End If

            ' The edit flag is translated between the two enum types by the shared helper rather
            ' than assigned directly.
            .EditFlag = UnityToUnity.V30toV401.Common.CCommon.GetEditFlag(source.EditFlag)
            .IsExecuteCounterClear = source.IsExecuteCounterClear
        End With
        Return dest
    End Function

    ''' <summary>
    ''' Copies the setting field by field, and source must not be Nothing. Because dest is ByRef, a
    ''' new object created for a Nothing dest is also assigned back to the caller's variable.
    ''' </summary>
    Public Shared Function ConvertTrackSetting(ByVal source As v3.DataObjectV30.Device.UserAuth.Parameter.CTrackSetting, _
            ByRef dest As v4.DataObjectV401.Device.UserAuth.Parameter.CTrackSetting) _
            As v4.DataObjectV401.Device.UserAuth.Parameter.CTrackSetting
        If dest Is Nothing Then
            dest = New v4.DataObjectV401.Device.UserAuth.Parameter.CTrackSetting
        End If
        With dest
            .TrackID = source.TrackID
            .TrackType = source.TrackType
            .TrackName = source.TrackName
            .TrackInfo = source.TrackInfo
            .EnableTrackPassword = source.EnableTrackPassword
            .TrackPassword = source.TrackPassword
            ' The nested limit groups are filled inside the sub-objects that dest already holds,
            ' so those sub-objects must exist; they are not created here.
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
            ' Both pairs, IsLimitOn/Limit and LimitOn/LimitValue, are copied as they stand in the
            ' source.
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
    ''' Typeカウンタを変換する
    ''' </summary>
    ''' <param name="source"> Typeカウンタ </param>
    ''' <param name="dest"> Typeカウンタ </param>
    ''' <returns> Typeカウンタ </returns>
    Public Shared Function ConvertTypeCounter(ByVal source As v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter, _
                ByRef dest As v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter) _
            As v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter
        ' As in the other converters, a Nothing dest gets a new counter that is also written back
        ' through the ByRef parameter. ConvertItem always passes Nothing, so each of its calls
        ' yields a new counter.
        If dest Is Nothing Then
            dest = New v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter
        End If
        With dest
            .CounterType = source.CounterType
            .Count = source.Count
        End With
        Return dest
    End Function

    ''' <summary>
    ''' Sizeカウンタを変換する
    ''' </summary>
    ''' <param name="source"> Sizeカウンタ </param>
    ''' <param name="dest"> Sizeカウンタ </param>
    ''' <returns> Sizeカウンタ </returns>
    Public Shared Function ConvertSizeCounter(ByVal source As v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter, _
                ByRef dest As v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter) _
            As v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter
        ' Only the size code and the count are carried over. Source must not be Nothing, because
        ' its fields are read without a check.
        If dest Is Nothing Then
            dest = New v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter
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
