' Copies user-authentication track records from the V34 data objects into their V30 counterparts.
' CreateCollection builds a new V30 collection with one converted entry per source entry.
' MoveCollection instead writes source entries into existing V30 entries whose edit flag marks
' them as added or edited. Both go through ConvertItem, which fills a V30 track with a fresh
' setting from ConvertTrackSetting and a counter rebuilt with ConvertTypeCounter and
' ConvertSizeCounter. All members are Shared and keep no state between calls.
Imports V34 = DRADEVIO.bt.psa.v4.DataObjectV34
Imports V30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports V340_DC = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V34toV30

Namespace V34toV30.UserAuth
''' <summary>
''' Class Name: CTrack
''' Description: Convert V34 to V30
''' </summary>
Public Class CTrack

#Region "Version"
    ''' <summary>
    ''' CreateCollection
    ''' </summary>
    ''' <param name="sourceList"></param>
    ''' <returns></returns>
    Public Shared Function CreateCollection(ByVal sourceList _
                          As V34.Device.UserAuth.CTrackInfoCollection _
                          ) As V30.Device.UserAuth.CTrackInfoCollection
        Dim retList As New V30.Device.UserAuth.CTrackInfoCollection

        For Each sourceInfo As V34.Device.UserAuth.CTrackInfo In sourceList
            ' Entries are appended in source order; a Nothing source entry adds a Nothing entry,
            ' since ConvertItem returns Nothing for it.
            retList.Add(ConvertItem(sourceInfo, Nothing))
        Next

        ' An empty source gives an empty collection, not Nothing.
        Return retList
    End Function

    ''' <summary>
    ''' MoveCollection
    ''' </summary>
    ''' <param name="sourceList"></param>
    ''' <param name="destList"></param>
    ''' <param name="intStartIndex"></param>
    ''' <returns></returns>
    Public Shared Function MoveCollection(ByVal sourceList _
                          As V34.Device.UserAuth.CTrackInfoCollection _
                          , ByRef destList As V30.Device.UserAuth.CTrackInfoCollection _
                          , ByVal intStartIndex As Integer _
                          ) As Integer
        Dim i As Integer
        Dim intMaxRowCount As Integer = 0
        ' Holds the destList indexes eligible to receive data, in ascending order; it stays
        ' Nothing until the first match.
        Dim arrCorrectMap() As Integer = Nothing
        ' Counts entries written so far and is the return value, so it also serves as the next
        ' index into arrCorrectMap.
        Dim intItemCount As Integer = 0

        With destList
            ' A start index past the last entry, which includes any start on an empty destList,
            ' writes nothing and returns 0.
            If intStartIndex > .Count - 1 Then
                Return intItemCount
            End If

            For i = intStartIndex To .Count - 1
                ' Only entries flagged Added or Edited become targets; the empty Case branches
                ' fall through to the mapping code below, while every other flag skips the entry.
                Select Case .Item(i).EditFlag
                    Case V30.Device.Common.CEnumDefine.EEditFlag.Added
                    Case V30.Device.Common.CEnumDefine.EEditFlag.Edited
                    Case Else
                        Continue For
                End Select

                ' The array grows by one slot per match, so after the loop intMaxRowCount equals
                ' its length. Example: with entries 1 to 4 flagged Added, another flag, Edited,
                ' Added and a start of 1, the map becomes 1, 3, 4 and intMaxRowCount is 3.
                ReDim Preserve arrCorrectMap(intMaxRowCount)
                arrCorrectMap(intMaxRowCount) = i
                intMaxRowCount += 1
            Next
            ' With no eligible destination entries the source is not read at all.
            If intMaxRowCount <= 0 Then Return intItemCount

            ' Pairing is by position: the nth source entry flagged Invalid, Valid or Added goes
            ' into the nth mapped entry. Other flags are skipped without using a slot. If there
            ' are more such source entries than mapped slots, the ones left over are not written.
            For Each sourceInfo As V34.Device.UserAuth.CTrackInfo In sourceList
                Select Case sourceInfo.EditFlag
                    Case V34.Device.Common.CEnumDefine.EEditFlag.Invalid
                    Case V34.Device.Common.CEnumDefine.EEditFlag.Valid
                    Case V34.Device.Common.CEnumDefine.EEditFlag.Added
                    Case Else
                        Continue For
                End Select

                ' Continuing the example, with source flags Valid, another flag, Added, Invalid,
                ' source 0 goes to dest 1, source 2 to dest 3 and source 3 to dest 4, and the
                ' function returns 3.
                If intItemCount >= intMaxRowCount Then Exit For

                ' The existing destination object is filled in place, so the return value is not
                ' needed here; its EditFlag is replaced by the one converted from the source.
                ConvertItem(sourceInfo, _
                                .Item(arrCorrectMap(intItemCount)))
                intItemCount += 1
            Next
        End With

        ' The result is the number of destination entries overwritten, never more than
        ' intMaxRowCount.
        Return intItemCount
    End Function

    ''' <summary>
    ''' ConvertItem
    ''' </summary>
    ''' <param name="source"></param>
    ''' <param name="dest"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertItem(ByVal source _
                                 As V34.Device.UserAuth.CTrackInfo _
                               , ByVal dest As V30.Device.UserAuth.CTrackInfo _
                               ) As V30.Device.UserAuth.CTrackInfo
        Dim i As Integer
        ' A Nothing source returns Nothing even when dest was supplied, leaving dest untouched.
        If source Is Nothing Then
            Return Nothing
        End If
        ' When a dest is given its fields are overwritten in place and that same object is
        ' returned; otherwise a new V30 track is created.
        If dest Is Nothing Then
            dest = New V30.Device.UserAuth.CTrackInfo
        End If

        With dest
            ' Passing Nothing makes ConvertTrackSetting build a new setting, so any setting dest
            ' already held is replaced rather than updated.
            .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)
            ' When the source has no counter, dest keeps whatever TrackCounter it already had;
            ' when it has one, a new counter and new lists replace the old ones, so earlier
            ' entries never mix with converted ones.
            If Not source.TrackCounter Is Nothing Then
                .TrackCounter = New V30.Device.UserAuth.Parameter.CTrackCounter
                With .TrackCounter
                    .TrackID = source.TrackCounter.TrackID
                    .TrackType = source.TrackCounter.TrackType

                    i = 0

                    ' Each of the five counter lists is rebuilt element by element in source
                    ' order, so the V30 lists have the same counts and order as the V34 ones.
                    .TotalCounterList = New V30.Device.UserAuth.Parameter.CTypeCounterCollection
                    For i = 0 To source.TrackCounter.TotalCounterList.Count - 1
                        .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList(i), Nothing))
                    Next

                    .CopyCounterList = New V30.Device.UserAuth.Parameter.CTypeCounterCollection
                    For i = 0 To source.TrackCounter.CopyCounterList.Count - 1
                        .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList(i), Nothing))
                    Next

                    .PrintCounterList = New V30.Device.UserAuth.Parameter.CTypeCounterCollection
                    For i = 0 To source.TrackCounter.PrintCounterList.Count - 1
                        .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList(i), Nothing))
                    Next

                    .ScanFaxCounterList = New V30.Device.UserAuth.Parameter.CTypeCounterCollection
                    For i = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                        .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(i), Nothing))
                    Next

                    .TotalSizeCounterList = New V30.Device.UserAuth.Parameter.CSizeCounterCollection
                    For i = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                        .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(i), Nothing))
                    Next
                End With
            End If
            ' The edit flag is translated through the shared V34-to-V30 helper rather than
            ' assigned directly, as the two versions use separate flag enumerations.
            .EditFlag = V340_DC.Common.CCommon.GetEditFlag(source.EditFlag)
            .IsExecuteCounterClear = source.IsExecuteCounterClear

        End With

        Return dest
    End Function

    ''' <summary>
    ''' Copies identity, password and limit values field by field; the nested TotalPrint, BwPrint,
    ''' ColorPrint, ColorSend and BoxNumberLimit objects of the V30 setting have their properties
    ''' written, not replaced.
    ''' </summary>
    Public Shared Function ConvertTrackSetting(ByVal objV34TrackSetting As V34.Device.UserAuth.Parameter.CTrackSetting, _
                                ByRef objV30TrackSetting As V30.Device.UserAuth.Parameter.CTrackSetting) _
                                As V30.Device.UserAuth.Parameter.CTrackSetting
        ' Because the parameter is ByRef, a caller passing a variable that holds Nothing gets the
        ' new object back through it as well as through the return value.
        If objV30TrackSetting Is Nothing Then
            objV30TrackSetting = New V30.Device.UserAuth.Parameter.CTrackSetting
        End If

        With objV30TrackSetting
            .TrackID = objV34TrackSetting.TrackID
            .TrackType = objV34TrackSetting.TrackType
            .TrackName = objV34TrackSetting.TrackName
            .TrackInfo = objV34TrackSetting.TrackInfo
            .EnableTrackPassword = objV34TrackSetting.EnableTrackPassword
            .TrackPassword = objV34TrackSetting.TrackPassword
            ' TotalPrint carries only a limit and its switch, with no IsPrint flag, unlike the
            ' black-and-white and color entries.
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
            ' Both the IsLimitOn and Limit pair and the LimitOn and LimitValue pair are copied,
            ' each value unchanged.
            With .BoxNumberLimit
                .IsLimitOn = objV34TrackSetting.BoxNumberLimit.IsLimitOn
                .Limit = objV34TrackSetting.BoxNumberLimit.Limit
                .LimitOn = objV34TrackSetting.BoxNumberLimit.LimitOn
                .LimitValue = objV34TrackSetting.BoxNumberLimit.LimitValue
            End With

        End With
        Return objV30TrackSetting
    End Function

    ''' <summary>
    ''' Copies the counter type and count unchanged; like ConvertTrackSetting it creates the target
    ''' when Nothing is passed and returns it.
    ''' </summary>
    Public Shared Function ConvertTypeCounter(ByVal objV34TrackTypeCounter As V34.Device.UserAuth.Parameter.CTypeCounter, _
                                ByRef objV30TrackTypeCounter As V30.Device.UserAuth.Parameter.CTypeCounter) _
                                As V30.Device.UserAuth.Parameter.CTypeCounter
        If objV30TrackTypeCounter Is Nothing Then
            objV30TrackTypeCounter = New V30.Device.UserAuth.Parameter.CTypeCounter
        End If

        With objV30TrackTypeCounter
            .CounterType = objV34TrackTypeCounter.CounterType
            .Count = objV34TrackTypeCounter.Count
        End With
        Return objV30TrackTypeCounter
    End Function

    ''' <summary>
    ''' Follows the same pattern for size counters, copying the size code and count.
    ''' </summary>
    Public Shared Function ConvertSizeCounter(ByVal objV34TrackSizeCounter As V34.Device.UserAuth.Parameter.CSizeCounter, _
                                ByRef objV30TrackSizeCounter As V30.Device.UserAuth.Parameter.CSizeCounter) _
                                As V30.Device.UserAuth.Parameter.CSizeCounter
        If objV30TrackSizeCounter Is Nothing Then
            objV30TrackSizeCounter = New V30.Device.UserAuth.Parameter.CSizeCounter
        End If

        With objV30TrackSizeCounter
            .SizeCode = objV34TrackSizeCounter.SizeCode
            .Count = objV34TrackSizeCounter.Count
        End With
        Return objV30TrackSizeCounter
    End Function
#End Region

End Class
End Namespace
