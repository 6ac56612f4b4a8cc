' Converts V40 user-auth track records into V31 objects, covering track settings, counter lists,
' the edit flag and the counter-clear flag. CreateCollection builds a new V31 collection with one
' freshly created item per source item. MoveCollection instead overwrites destination items
' already in place, pairing source items in order with destination slots flagged Added or Changed.
' ConvertItem does the per-item work and hands nested parts to ConvertTrackSetting,
' ConvertTypeCounter and ConvertSizeCounter, each of which creates its target when given Nothing.
Imports V31Common = DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common
Imports V31UserAuth = DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth
Imports V31Parameter = DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter
Imports V40UserAuth = DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth
Imports V40Parameter = DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter
Imports V40Common = DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common

Namespace V40toV31.UserAuth
    ''' <summary>
    ''' Holds no state; every member is Shared, so calls from different places share nothing.
    ''' </summary>
    Public Class CTrack

#Region "Public Function"
        ''' <summary>
        ''' CTrackInfoCollection
        ''' </summary>
        ''' <param name="sourceList"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection(ByVal sourceList As V40UserAuth.CTrackInfoCollection) As V31UserAuth.CTrackInfoCollection
            Dim returnList As New V31UserAuth.CTrackInfoCollection
            ' Output order and count match sourceList, and an empty source gives an empty
            ' collection. sourceList itself must not be Nothing, because For Each over Nothing
            ' throws.
            For Each objV40TrackInfo As V40UserAuth.CTrackInfo In sourceList
                ' Passing Nothing as dest makes ConvertItem allocate a new V31 item. A Nothing
                ' element in sourceList is added as a Nothing entry.
                returnList.Add(ConvertItem(objV40TrackInfo, Nothing))
            Next
            Return returnList
        End Function

        ''' <summary>
        ''' Move Collection
        ''' </summary>
        ''' <param name="sourceList"></param>
        ''' <param name="destList"></param>
        ''' <param name="intStartIndex"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function MoveCollection( _
        ByVal sourceList As V40UserAuth.CTrackInfoCollection _
        , ByRef destList As V31UserAuth.CTrackInfoCollection _
        , ByVal intStartIndex As Integer) As Integer

            Dim intCnvListCount As Integer = 0
            Dim cnvIndex() As Integer = Nothing
            Dim intTrackInfoIndex As Integer = 0
            Dim i As Integer
            Dim returnCount As Integer
            With destList
                ' Nothing is converted unless intStartIndex is within destList,
                ' so a start beyond the last index returns 0.
                If intStartIndex < .Count Then
                    ' Gathers the indices of destination items flagged Added or Changed; items
                    ' with other flags are never overwritten. Example: flags [Unchanged, Added,
                    ' Changed, Deleted] with intStartIndex 0 give cnvIndex {1, 2}.
                    For i = intStartIndex To (.Count - 1)
                        Select Case .Item(i).EditFlag
                            Case V31Common.CEnumDefine.EEditFlag.Added, V31Common.CEnumDefine.EEditFlag.Changed
                                'changed
                                ReDim Preserve cnvIndex(intCnvListCount)
                                cnvIndex(intCnvListCount) = i
                                intCnvListCount += 1
                        End Select
                    Next

                    If intCnvListCount > 0 Then
                        For Each objV40TrackInfo As V40UserAuth.CTrackInfo In sourceList
                            Select Case objV40TrackInfo.EditFlag
                                ' Only Added, Changed or Unchanged source items take a slot; other
                                ' flags are skipped without using one. Example: sources [Added,
                                ' Deleted, Unchanged] with cnvIndex {1, 2} map source 0 to dest 1
                                ' and source 2 to dest 2, returning 2.
                                Case V40Common.CEnumDefine.EEditFlag.Added, V40Common.CEnumDefine.EEditFlag.Changed, V40Common.CEnumDefine.EEditFlag.Unchanged
                                    ' Stops once every collected slot is filled, so surplus source
                                    ' items are not converted.
                                    If intTrackInfoIndex >= intCnvListCount Then Exit For
                                    ' ConvertItem writes into the existing destination object, so
                                    ' the return value is not needed. That item's EditFlag is
                                    ' replaced by the mapped source flag.
                                    Call ConvertItem(objV40TrackInfo, .Item(cnvIndex(intTrackInfoIndex)))
                                    intTrackInfoIndex += 1
                            End Select
                        Next
                    End If
                End If
            End With
            ' Equals the number of destination items overwritten, which is never more than the
            ' number of collected slots. It is 0 when the start index is out of range or no slot
            ' qualifies.
            returnCount = intTrackInfoIndex

            Return returnCount
        End Function

        ''' <summary>
        ''' Convert Item
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem _
                    (ByVal source As V40UserAuth.CTrackInfo _
                    , ByVal dest As V31UserAuth.CTrackInfo) As V31UserAuth.CTrackInfo
            Dim returnItem As V31UserAuth.CTrackInfo
            ' A Nothing source yields Nothing and leaves any given dest untouched.
            If source Is Nothing Then
                returnItem = Nothing
            Else
                ' Reusing a supplied dest lets MoveCollection update items in place;
                ' CreateCollection relies on the new-object branch.
                If dest Is Nothing Then
                    dest = New V31UserAuth.CTrackInfo
                End If

                With dest
                    ' Because Nothing is passed, the setting is always a new V31 object rather
                    ' than an edit of the old one. source.TrackSetting must not be Nothing.
                    .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)
                    ' When the source has no counter, dest.TrackCounter keeps whatever value it
                    ' already had.
                    If source.TrackCounter IsNot Nothing Then
                        ' A new counter object with newly built lists replaces any earlier one, so
                        ' no entries from a reused dest carry over.
                        .TrackCounter = New V31Parameter.CTrackCounter
                        With .TrackCounter
                            .TrackID = source.TrackCounter.TrackID
                            .TrackType = source.TrackCounter.TrackType
                            Dim i As Integer = 0

                            'TotalCounterList
                            .TotalCounterList = New V31Parameter.CTypeCounterCollection
                            ' Each counter list keeps the source order and count, and an empty
                            ' list runs zero times. Every source list must be non-Nothing for
                            ' Count to be read.
                            For i = 0 To source.TrackCounter.TotalCounterList.Count - 1
                                .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList(i), Nothing))
                            Next

                            'CopyCounterList
                            .CopyCounterList = New V31Parameter.CTypeCounterCollection
                            For i = 0 To source.TrackCounter.CopyCounterList.Count - 1
                                .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList(i), Nothing))
                            Next

                            'PrintCounterList
                            .PrintCounterList = New V31Parameter.CTypeCounterCollection
                            For i = 0 To source.TrackCounter.PrintCounterList.Count - 1
                                .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList(i), Nothing))
                            Next

                            'ScanFaxCounterList
                            .ScanFaxCounterList = New V31Parameter.CTypeCounterCollection
                            For i = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                                .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(i), Nothing))
                            Next

                            'TotalSizeCounterList
                            .TotalSizeCounterList = New V31Parameter.CSizeCounterCollection
                            For i = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                                .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(i), Nothing))
                            Next

                        End With
                    End If

                    ' The flag goes through GetEditFlag instead of a direct copy because the V40
                    ' and V31 EEditFlag enums are separate types.
                    .EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)

                    .IsExecuteCounterClear = source.IsExecuteCounterClear
                End With

                returnItem = dest
            End If

            Return returnItem
        End Function

#End Region

#Region "Private Function"
        ''' <summary>
        ''' ByRef means a caller variable holding Nothing receives the new object. ConvertItem
        ''' passes a literal Nothing, so only the return value matters there. The nested V40 objects
        ''' it reads must be non-Nothing.
        ''' </summary>
        Public Shared Function ConvertTrackSetting(ByVal objV40TrackSetting As V40Parameter.CTrackSetting, _
                                                    ByRef objV31TrackSetting As V31Parameter.CTrackSetting) _
                                                        As V31Parameter.CTrackSetting
            If objV31TrackSetting Is Nothing Then
                objV31TrackSetting = New V31Parameter.CTrackSetting
            End If

            With objV31TrackSetting
                .TrackID = objV40TrackSetting.TrackID
                .TrackType = objV40TrackSetting.TrackType
                .TrackName = objV40TrackSetting.TrackName
                .TrackInfo = objV40TrackSetting.TrackInfo
                .EnableTrackPassword = objV40TrackSetting.EnableTrackPassword
                .TrackPassword = objV40TrackSetting.TrackPassword
                ' Values are copied one to one with no range checks, and the V31 setting's
                ' existing nested objects are written into rather than replaced.
                With .TotalPrint
                    .Limit = objV40TrackSetting.TotalPrint.Limit
                    .IsLimitOn = objV40TrackSetting.TotalPrint.IsLimitOn
                End With
                With .BwPrint
                    .IsLimitOn = objV40TrackSetting.BwPrint.IsLimitOn
                    .IsPrint = objV40TrackSetting.BwPrint.IsPrint
                    .Limit = objV40TrackSetting.BwPrint.Limit
                End With
                With .ColorPrint
                    .IsLimitOn = objV40TrackSetting.ColorPrint.IsLimitOn
                    .IsPrint = objV40TrackSetting.ColorPrint.IsPrint
                    .Limit = objV40TrackSetting.ColorPrint.Limit
                End With
                With .ColorSend
                    .IsSend = objV40TrackSetting.ColorSend.IsSend
                End With
                ' Both the IsLimitOn/Limit pair and the LimitOn/LimitValue pair are copied
                ' independently, with no cross-checking.
                With .BoxNumberLimit
                    .IsLimitOn = objV40TrackSetting.BoxNumberLimit.IsLimitOn
                    .Limit = objV40TrackSetting.BoxNumberLimit.Limit
                    .LimitOn = objV40TrackSetting.BoxNumberLimit.LimitOn
                    .LimitValue = objV40TrackSetting.BoxNumberLimit.LimitValue
                End With
            End With

            Return objV31TrackSetting
        End Function

        ''' <summary>
        ''' Follows the same create-if-Nothing, copy-fields, return pattern as ConvertTrackSetting,
        ''' copying CounterType and Count as they stand.
        ''' </summary>
        Public Shared Function ConvertTypeCounter(ByVal objV40TrackTypeCounter As V40Parameter.CTypeCounter, _
                                                    ByRef objV31TrackTypeCounter As V31Parameter.CTypeCounter) _
                                                        As V31Parameter.CTypeCounter
            If objV31TrackTypeCounter Is Nothing Then
                objV31TrackTypeCounter = New V31Parameter.CTypeCounter
            End If

            With objV31TrackTypeCounter
                .CounterType = objV40TrackTypeCounter.CounterType
                .Count = objV40TrackTypeCounter.Count
            End With

            Return objV31TrackTypeCounter
        End Function

        ''' <summary>
        ''' Same pattern for size counters: SizeCode and Count are copied unchanged, and a new
        ''' object is made when none is supplied.
        ''' </summary>
        Public Shared Function ConvertSizeCounter(ByVal objV40TrackSizeCounter As V40Parameter.CSizeCounter, _
                                                    ByRef objV31TrackSizeCounter As V31Parameter.CSizeCounter) _
                                                        As V31Parameter.CSizeCounter
            If objV31TrackSizeCounter Is Nothing Then
                objV31TrackSizeCounter = New V31Parameter.CSizeCounter
            End If

            With objV31TrackSizeCounter
                .SizeCode = objV40TrackSizeCounter.SizeCode
                .Count = objV40TrackSizeCounter.Count
            End With

            Return objV31TrackSizeCounter
        End Function
#End Region

    End Class
End Namespace
