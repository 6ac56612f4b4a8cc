' Converts user-auth track records from the v4 V322 data objects into the v3 V32 data objects.
' CreateCollection builds a new destination collection by converting every source item into a
' fresh object, while MoveCollection writes converted items over existing destination entries
' flagged updated or deleted. Both go through ConvertItem, which hands the setting and each
' counter to ConvertTrackSetting, ConvertTypeCounter and ConvertSizeCounter. The methods are
' Shared and keep no state between calls.
Namespace V322toV32.UserAuth
Public Class CTrack

    Public Shared Function CreateCollection(ByVal sourceList As v4.DataObjectV322.Device.UserAuth.CTrackInfoCollection) _
     As v3.DataObjectV32.Device.UserAuth.CTrackInfoCollection

        ' An empty source gives an empty collection; the result has one entry per source item, in
        ' source order.
        Dim dest As New v3.DataObjectV32.Device.UserAuth.CTrackInfoCollection
        For Each srcItem As v4.DataObjectV322.Device.UserAuth.CTrackInfo In sourceList
            ' Passing Nothing makes ConvertItem create a new object, and a Nothing source item
            ' adds Nothing to the collection.
            dest.Add(ConvertItem(srcItem, Nothing))
        Next
        Return dest
    End Function

    ''' <summary>
    ''' Overwrites existing destination entries in place instead of appending, and returns how many
    ''' were overwritten. Returns 0 when intStartIndex is past the last destination index, or
    ''' when no entry from there on is flagged updated or deleted.
    ''' </summary>
    Public Shared Function MoveCollection(ByVal sourceList As v4.DataObjectV322.Device.UserAuth.CTrackInfoCollection, ByRef destList As v3.DataObjectV32.Device.UserAuth.CTrackInfoCollection, ByVal intStartIndex As Integer) _
    As Integer

        Dim intStart As Integer
        ' intDestIndex grows by one element per qualifying destination index through ReDim
        ' Preserve, so intNext always equals its length; intCount counts the slots actually
        ' written.
        Dim intDestIndex() As Integer = Nothing
        Dim intNext As Integer = 0
        Dim intCount As Integer = 0
        With destList

            ' This is an inclusive comparison, so a start index equal to the last index scans that
            ' index only.
            If intStartIndex <= .Count - 1 Then
                For intStart = intStartIndex To .Count - 1

                    ' Only updated and deleted destination entries become slots; entries with any
                    ' other flag are never touched.
                    Select Case .Item(intStart).EditFlag
                        Case v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.updated, _
                             v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.deleted

                            ReDim Preserve intDestIndex(intNext)
                            intDestIndex(intNext) = intStart
                            intNext += 1
                    End Select
                Next

                ' With no slots found the source is not scanned at all and 0 is returned.
                If intNext > 0 Then
                    For Each srcItem As v4.DataObjectV322.Device.UserAuth.CTrackInfo In sourceList
                        ' Source items with any flag other than none, add or updated, such as
                        ' deleted, are skipped and use up no slot.
                        Select Case srcItem.EditFlag
                            Case v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.none, _
                                 v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.add, _
                                 v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.updated

                                ' Slots are filled in the order they were collected, so the Nth
                                ' qualifying source item lands on the Nth updated or deleted
                                ' destination slot. Example: destination flags [none, updated,
                                ' deleted, none, updated] with start 1 give slots [1, 2, 4].
                                ' Source flags [add, deleted, none] send source 0 to slot 1 and
                                ' source 2 to slot 2, return 2, and leave slot 4 unchanged.
                                ' Qualifying source items beyond the slots are not written.
                                If intCount >= intNext Then Exit For
                                ' The existing destination object is passed in, so its fields are
                                ' overwritten in place and the returned reference can be ignored;
                                ' its EditFlag becomes the source's mapped flag, so the slot may
                                ' stop being updated or deleted.
                                ConvertItem(srcItem, .Item(intDestIndex(intCount)))
                                intCount += 1
                        End Select
                    Next
                End If
            End If

        End With

        Return intCount
    End Function

    Public Shared Function ConvertItem(ByVal source As v4.DataObjectV322.Device.UserAuth.CTrackInfo, _
                                       ByVal dest As v3.DataObjectV32.Device.UserAuth.CTrackInfo) As v3.DataObjectV32.Device.UserAuth.CTrackInfo

        ' A Nothing source returns Nothing even when dest was supplied, and that dest is left
        ' unchanged.
        If source Is Nothing Then
            Return Nothing
        End If
        If dest Is Nothing Then
            dest = New v3.DataObjectV32.Device.UserAuth.CTrackInfo()
        End If

        With dest
            ' Nothing is passed, so a new setting object always replaces dest's previous one;
            ' source.TrackSetting must not be Nothing, because ConvertTrackSetting reads its
            ' members directly.
            .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)

            ' When the source has no counter, dest.TrackCounter keeps whatever it already held,
            ' which for a reused dest is its old counter.
            If source.TrackCounter IsNot Nothing Then
                ' A new counter object is built each time, so the lists below are rebuilt from the
                ' source rather than merged with old values.
                .TrackCounter = New v3.DataObjectV32.Device.UserAuth.Parameter.CTrackCounter()

                With .TrackCounter
                    .TrackID = source.TrackCounter.TrackID
                    .TrackType = source.TrackCounter.TrackType

                    Dim intLoop As Integer = 0
                    .TotalCounterList = New v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection()
                    ' Each source list must be non-null; an empty one leaves the new destination
                    ' list empty.
                    For intLoop = 0 To source.TrackCounter.TotalCounterList.Count - 1
                        .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList(intLoop), Nothing))
                    Next

                    .CopyCounterList = New v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection()
                    For intLoop = 0 To source.TrackCounter.CopyCounterList.Count - 1
                        .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList(intLoop), Nothing))
                    Next

                    .PrintCounterList = New v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection()
                    For intLoop = 0 To source.TrackCounter.PrintCounterList.Count - 1
                        .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList(intLoop), Nothing))
                    Next

                    .ScanFaxCounterList = New v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection()
                    For intLoop = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                        .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(intLoop), Nothing))
                    Next

                    .TotalSizeCounterList = New v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounterCollection()
                    For intLoop = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                        .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(intLoop), Nothing))
                    Next

                End With
            End If
            ' The edit flag must be mapped between the two enum types rather than assigned, and
            ' CCommon.GetEditFlag does that mapping.
            .EditFlag = v4.DataConvertV401.UnityToUnity.V322toV32.Common.CCommon.GetEditFlag(source.EditFlag)
            .IsExecuteCounterClear = source.IsExecuteCounterClear
        End With
        Return dest

    End Function

    ''' <summary>
    ''' Copies each field of the track setting one by one; the nested groups are written into
    ''' objects dest already holds, so TotalPrint, BwPrint, ColorPrint, ColorSend and BoxNumberLimit
    ''' on dest must exist before the call.
    ''' </summary>
    Public Shared Function ConvertTrackSetting(ByVal source As v4.DataObjectV322.Device.UserAuth.Parameter.CTrackSetting, _
                                                ByRef dest As v3.DataObjectV32.Device.UserAuth.Parameter.CTrackSetting) As v3.DataObjectV32.Device.UserAuth.Parameter.CTrackSetting

        ' dest is ByRef, so when it is Nothing the caller's variable also receives the new object.
        If dest Is Nothing Then
            dest = New v3.DataObjectV32.Device.UserAuth.Parameter.CTrackSetting()
        End If

        With dest
            .TrackID = source.TrackID
            .TrackType = source.TrackType
            .TrackName = source.TrackName
            .TrackInfo = source.TrackInfo
            .EnableTrackPassword = source.EnableTrackPassword
            .TrackPassword = source.TrackPassword

            ' Only the limit and its switch are copied for TotalPrint; BwPrint and ColorPrint
            ' below also carry IsPrint.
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

            ' Both pairs of limit fields are copied unchanged, with no check that they agree.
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
    ''' Copies the counter type and count into dest, creating dest when it is Nothing; ByRef hands
    ''' the new object back to the caller as well.
    ''' </summary>
    Public Shared Function ConvertTypeCounter(ByVal source As v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter, _
                                                ByRef dest As v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter) As v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter

        If dest Is Nothing Then
            dest = New v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter()
        End If

        With dest
            .CounterType = source.CounterType
            .Count = source.Count
        End With

        Return dest
    End Function
    ''' <summary>
    ''' Works like ConvertTypeCounter, but copies the size code and count of one size counter.
    ''' </summary>
    Public Shared Function ConvertSizeCounter(ByVal source As v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter, _
                                                ByRef dest As v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter) As v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter

        If dest Is Nothing Then
            dest = New v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter()
        End If
        With dest
            .SizeCode = source.SizeCode
            .Count = source.Count
        End With
        Return dest
    End Function

End Class
End Namespace
