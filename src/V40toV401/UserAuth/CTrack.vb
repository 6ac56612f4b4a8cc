' Converts track data objects from the V40 model into the V401 model, field by field.
' CreateCollection builds a new destination list by calling ConvertItem on each source entry,
' while MoveCollection writes source entries into existing destination entries that are flagged
' Delete or Modify. ConvertItem fills a destination item, creating one when none is given, and
' hands the setting and counter parts to ConvertTrackSetting, ConvertTypeCounter and
' ConvertSizeCounter. All methods are Shared, keep no state and work only on their arguments.
Namespace V40toV401.UserAuth
    ' <summary> 
    '  Converts track information from version 4.0 to version 4.0.1 
    ' </summary> 
    Public Class CTrack
        ''' <summary>
        ''' Passing Nothing as dest makes ConvertItem allocate a new object for every entry, so the
        ''' result shares no item with any other list. It keeps the source order and count. A
        ''' Nothing entry in sourceList is added as Nothing. sourceList itself must not be Nothing,
        ''' because For Each over Nothing throws.
        ''' </summary>
        Public Shared Function CreateCollection( _
                ByVal sourceList As DataObjectV40.Device.UserAuth.CTrackInfoCollection _
                ) As DataObjectV401.Device.UserAuth.CTrackInfoCollection
            ' Create result collection 
            Dim destList As DataObjectV401.Device.UserAuth.CTrackInfoCollection = _
                    New DataObjectV401.Device.UserAuth.CTrackInfoCollection

            Dim source As DataObjectV40.Device.UserAuth.CTrackInfo
            For Each source In sourceList
                ' Convert every object and add them to collection 
                destList.Add(ConvertItem(source, Nothing))
            Next

            Return destList
        End Function

        ''' <summary>
        ''' Returns how many destination entries were overwritten. Example: dest flags [Origin,
        ''' Modify, Append, Delete, Modify] with intStartIndex 1 give slots [1, 3, 4]. Source flags
        ''' [Origin, Delete, Append] then write source 0 into dest 1 and source 2 into dest 3, skip
        ''' the Delete entry, leave dest 4 untouched and return 2. destList is only changed through
        ''' its items; the reference itself is never reassigned.
        ''' </summary>
        Public Shared Function MoveCollection( _
                ByVal sourceList As DataObjectV40.Device.UserAuth.CTrackInfoCollection, _
                ByRef destList As DataObjectV401.Device.UserAuth.CTrackInfoCollection, _
                ByVal intStartIndex As Integer _
                ) As Integer
            ' Define return value 
            Dim i As Integer
            ' Holds the positions of eligible slots. It stays Nothing until the first hit and then
            ' grows by one element per hit.
            Dim index As Integer() = Nothing
            Dim indexCount As Integer = 0
            Dim intDestIndex As Integer = 0

            With destList
                ' Returns 0 without filling anything when intStartIndex is past the last
                ' index of destList.
                If intStartIndex >= .Count Then
                    Return intDestIndex
                End If

                ' find the change items on dest list
                For i = intStartIndex To .Count - 1
                    ' Only Delete and Modify entries can be overwritten. Entries with any other
                    ' flag, and entries before intStartIndex, are left as they are.
                    Select Case .Item(i).EditFlag
                        Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Delete, _
                             DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Modify

                            ' ReDim Preserve index(indexCount) sets the upper bound to indexCount,
                            ' which adds exactly one element and keeps the earlier ones.
                            ReDim Preserve index(indexCount)
                            index(indexCount) = i
                            indexCount += 1

                    End Select
                Next

                ' With no eligible slot, the method returns 0 before reading sourceList.
                If indexCount <= 0 Then
                    Return intDestIndex
                End If

                ' convert source list to dest list
                Dim source As DataObjectV40.Device.UserAuth.CTrackInfo
                For Each source In sourceList
                    Select Case source.EditFlag
                        ' Source entries with any other flag are skipped and use up no slot.
                        Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.None, _
                             DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Origin, _
                             DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Append

                            ' Each None, Origin or Append source entry overwrites the next changed
                            ' slot in order. Such source entries beyond the changed slots are not
                            ' written.
                            If intDestIndex >= indexCount Then Exit For
                            ' The existing destination object is updated in place, so the returned
                            ' reference is not needed. Its EditFlag is replaced by the value
                            ' derived from the source flag, so the slot loses its Delete or Modify
                            ' marker.
                            ConvertItem(source, destList.Item(index(intDestIndex)))
                            intDestIndex += 1

                    End Select
                Next
            End With

            ' The result is never larger than indexCount.
            Return intDestIndex
        End Function

        ''' <summary>
        ''' Returns Nothing for a Nothing source. Otherwise it fills dest in place, or a new object
        ''' when dest is Nothing, so callers holding dest see the update. source.TrackSetting must
        ''' not be Nothing, because ConvertTrackSetting reads its members.
        ''' </summary>
        Public Shared Function ConvertItem( _
                ByVal source As DataObjectV40.Device.UserAuth.CTrackInfo, _
                ByVal dest As DataObjectV401.Device.UserAuth.CTrackInfo _
                ) As DataObjectV401.Device.UserAuth.CTrackInfo
            ' If source object is nothing then return nothing 
            If source Is Nothing Then Return Nothing

            ' Create result object 
            If dest Is Nothing Then dest = New DataObjectV401.Device.UserAuth.CTrackInfo

            ' Convert properties 
            Dim i As Integer

            With dest
                ' Passing Nothing makes ConvertTrackSetting create a new setting object, so dest's
                ' previous setting object is replaced rather than updated.
                .TrackSetting = ConvertTrackSetting( _
                    source.TrackSetting, _
                    Nothing _
                )

                ' When the source has no counter, dest's current TrackCounter is left unchanged.
                ' On a reused dest this keeps the old counter data.
                If Not source.TrackCounter Is Nothing Then
                    ' A new counter and new lists are created each time, so repeated conversions
                    ' rebuild the lists instead of appending to old ones.
                    .TrackCounter = New DataObjectV401.Device.UserAuth.Parameter.CTrackCounter

                    With .TrackCounter
                        .TrackID = source.TrackCounter.TrackID
                        .TrackType = source.TrackCounter.TrackType

                        i = 0
                        .TotalCounterList = New DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection

                        ' Each counter list is copied element by element in source order. Every
                        ' source list must be non-null, since its Count is read.
                        For i = 0 To source.TrackCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add( _
                                ConvertTypeCounter( _
                                    source.TrackCounter.TotalCounterList(i), _
                                    Nothing _
                                ) _
                            )
                        Next


                        .CopyCounterList = New DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection

                        For i = 0 To source.TrackCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add( _
                                ConvertTypeCounter( _
                                    source.TrackCounter.CopyCounterList(i), _
                                    Nothing _
                                ) _
                            )
                        Next


                        .PrintCounterList = New DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection

                        For i = 0 To source.TrackCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add( _
                                ConvertTypeCounter( _
                                    source.TrackCounter.PrintCounterList(i), _
                                    Nothing _
                                ) _
                            )
                        Next


                        .ScanFaxCounterList = New DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection

                        For i = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add( _
                                ConvertTypeCounter( _
                                    source.TrackCounter.ScanFaxCounterList(i), _
                                    Nothing _
                                ) _
                            )
                        Next


                        ' Size counters go through ConvertSizeCounter instead of
                        ' ConvertTypeCounter.
                        .TotalSizeCounterList = New DataObjectV401.Device.UserAuth.Parameter.CSizeCounterCollection

                        For i = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add( _
                                ConvertSizeCounter( _
                                    source.TrackCounter.TotalSizeCounterList(i), _
                                    Nothing _
                                ) _
                            )
                        Next

                    End With
                End If

                ' The V40 and V401 flag enums are separate types, so the value is mapped through
                ' GetEditFlag rather than assigned directly.
                .EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear
            End With

            Return dest
        End Function

        ''' <summary>
        ''' dest is ByRef, so a setting object created here is also stored in the caller's variable.
        ''' The nested groups are written through dest's existing sub-objects and read from
        ''' source's, so both must already hold those sub-objects.
        ''' </summary>
        Public Shared Function ConvertTrackSetting( _
                ByVal source As DataObjectV40.Device.UserAuth.Parameter.CTrackSetting, _
                ByRef dest As DataObjectV401.Device.UserAuth.Parameter.CTrackSetting _
                ) As DataObjectV401.Device.UserAuth.Parameter.CTrackSetting
            ' Create result object 
            If dest Is Nothing Then dest = New DataObjectV401.Device.UserAuth.Parameter.CTrackSetting

            ' Convert properties 
            With dest
                .TrackID = source.TrackID
                .TrackType = source.TrackType
                .TrackName = source.TrackName
                .TrackInfo = source.TrackInfo
                .EnableTrackPassword = source.EnableTrackPassword
                .TrackPassword = source.TrackPassword

                ' For TotalPrint only the limit and its switch are copied.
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

                ' ColorSend carries only its IsSend switch.
                With .ColorSend
                    .IsSend = source.ColorSend.IsSend
                End With

                ' Both pairs, IsLimitOn/Limit and LimitOn/LimitValue, are copied as they stand,
                ' and no consistency between them is checked.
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
        ''' Copies the counter type and count into dest, creating it when Nothing. Because dest is
        ''' ByRef, the new object also reaches the caller's variable. source must not be Nothing.
        ''' </summary>
        Public Shared Function ConvertTypeCounter( _
                ByVal source As DataObjectV40.Device.UserAuth.Parameter.CTypeCounter, _
                ByRef dest As DataObjectV401.Device.UserAuth.Parameter.CTypeCounter _
                ) As DataObjectV401.Device.UserAuth.Parameter.CTypeCounter
            ' Create result object 
            If dest Is Nothing Then dest = New DataObjectV401.Device.UserAuth.Parameter.CTypeCounter

            ' Convert properties 
            With dest
                .CounterType = source.CounterType
                .Count = source.Count
            End With

            Return dest
        End Function

        ''' <summary>
        ''' Works the same way as ConvertTypeCounter, but keyed by SizeCode instead of CounterType.
        ''' </summary>
        Public Shared Function ConvertSizeCounter( _
                ByVal source As DataObjectV40.Device.UserAuth.Parameter.CSizeCounter, _
                ByRef dest As DataObjectV401.Device.UserAuth.Parameter.CSizeCounter _
                ) As DataObjectV401.Device.UserAuth.Parameter.CSizeCounter
            ' Create result object 
            If dest Is Nothing Then dest = New DataObjectV401.Device.UserAuth.Parameter.CSizeCounter

            ' Convert properties 
            With dest
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With

            Return dest
        End Function
    End Class
End Namespace
