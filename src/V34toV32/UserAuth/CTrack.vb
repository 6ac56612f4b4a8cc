' Converts account-tracking records from the V34 data objects into their V32 counterparts, one
' level at a time. CreateCollection builds a fresh V32 list, while MoveCollection writes converted
' values into existing V32 entries that are marked as added or updated. Both pass each record
' through ConvertItem. ConvertItem in turn uses ConvertTrackSetting for the settings, and
' ConvertTypeCounter and ConvertSizeCounter for each counter entry. The methods are Shared and
' keep no state between calls.
Namespace V34toV32.UserAuth

    Public Class CTrack
#Region "Create Collection"

        ''' <summary>
        ''' Converts each source entry in order into a new V32 object, so destList has the same
        ''' count and order as sourceList. A Nothing entry in sourceList becomes a Nothing entry in
        ''' destList.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As V4.DataObjectV34.Device.UserAuth.CTrackInfoCollection) As V3.DataObjectV32.Device.UserAuth.CTrackInfoCollection
            Dim destList As New V3.DataObjectV32.Device.UserAuth.CTrackInfoCollection

            For Each srcItem As V4.DataObjectV34.Device.UserAuth.CTrackInfo In sourceList
                destList.Add(ConvertItem(srcItem, Nothing))
            Next

            Return destList
        End Function

#End Region

#Region "Move Collection"
        ''' <summary>
        ''' Overwrites existing destList entries in place and returns how many were written. For
        ''' example, with five dest entries, intStartIndex 2, and flags None, Addition and Update at
        ''' indexes 2, 3 and 4, intArr becomes {3, 4}. The first two qualifying source entries are
        ''' then converted into dest entries 3 and 4, and the method returns 2.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As V4.DataObjectV34.Device.UserAuth.CTrackInfoCollection, ByRef destList As V3.DataObjectV32.Device.UserAuth.CTrackInfoCollection, ByVal intStartIndex As Integer) As Integer
            Dim intRes As Integer
            Dim intArr() As Integer = Nothing ' Add, update
            Dim intAddCount As Integer = 0
            Dim intTmpCount As Integer = 0
            With destList

                ' When intStartIndex is past the last entry, including when destList is empty,
                ' nothing is touched and the result is 0.
                If intStartIndex <= .Count - 1 Then

                    ' Search in new list
                    For index As Integer = intStartIndex To .Count - 1
                        ' Check edit flag
                        Select Case .Item(index).EditFlag
                            Case V3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.eAddition, V3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.eUpdate
                                ' Grows the index array by one slot for each match, keeping the
                                ' earlier indexes.
                                ReDim Preserve intArr(intAddCount)
                                intArr(intAddCount) = index
                                intAddCount += 1
                        End Select
                    Next

                    If intAddCount > 0 Then
                        ' Search in old list
                        For Each srcItem As V4.DataObjectV34.Device.UserAuth.CTrackInfo In sourceList
                            Select Case srcItem.EditFlag
                                ' Source entries with any other flag are skipped and do not take
                                ' up a target slot. Qualifying source entries are paired with
                                ' target slots purely by order of appearance.
                                Case V4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.eAddition, V4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.eUpdate, V4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.eNone
                                    ' Stops once every collected target slot has been filled;
                                    ' surplus source entries are ignored.
                                    If intTmpCount >= intAddCount Then
                                        Exit For
                                    End If

                                    ' Convert to source to dest
                                    ConvertItem(srcItem, .Item(intArr(intTmpCount)))

                                    ' Increate temp count
                                    intTmpCount += 1
                            End Select
                        Next 'sourceList
                    End If


                End If
            End With

            ' The count of filled slots can be less than intAddCount if the source runs out of
            ' qualifying entries first.
            intRes = intTmpCount

            Return intRes
        End Function
#End Region

        ''' <summary>
        ''' Fills dest from source and returns it, creating dest when Nothing is passed. When an
        ''' existing object is passed, it is modified in place, which is how MoveCollection updates
        ''' its entries without using the return value.
        ''' </summary>
        Public Overloads Shared Function ConvertItem(ByVal source As V4.DataObjectV34.Device.UserAuth.CTrackInfo, ByVal dest As V3.DataObjectV32.Device.UserAuth.CTrackInfo) As V3.DataObjectV32.Device.UserAuth.CTrackInfo
            Dim intIdx As Integer

            If source Is Nothing Then
                Return Nothing
            End If

            If dest Is Nothing Then
                dest = New V3.DataObjectV32.Device.UserAuth.CTrackInfo
            End If

            With dest

                ' The settings object is always replaced with a newly built one, even when dest
                ' already had one. source.TrackSetting must not be Nothing, because its members
                ' are read without a check.
                .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)

                ' When the source has no counter, an existing dest keeps whatever TrackCounter it
                ' already held.
                If Not source.TrackCounter Is Nothing Then
                    .TrackCounter = New V3.DataObjectV32.Device.UserAuth.Parameter.CTrackCounter
                    With .TrackCounter
                        .TrackID = source.TrackCounter.TrackID
                        .TrackType = source.TrackCounter.TrackType
                        intIdx = 0
                        ' Each counter list is rebuilt from scratch, with every element converted
                        ' into a new V32 object, so no V34 objects end up shared with the result.
                        .TotalCounterList = New V3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intIdx = 0 To source.TrackCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList(intIdx), Nothing))
                        Next
                        .CopyCounterList = New V3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intIdx = 0 To source.TrackCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList(intIdx), Nothing))
                        Next
                        .PrintCounterList = New V3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intIdx = 0 To source.TrackCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList(intIdx), Nothing))
                        Next
                        .ScanFaxCounterList = New V3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intIdx = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(intIdx), Nothing))
                        Next
                        .TotalSizeCounterList = New V3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounterCollection
                        For intIdx = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(intIdx), Nothing))
                        Next
                    End With
                End If

                ' The edit flag is translated through the common helper rather than assigned
                ' directly, because the two versions use separate enum types.
                .EditFlag = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V34toV32.Common.CCommon.GetEditFlag(source.EditFlag)

                .IsExecuteCounterClear = source.IsExecuteCounterClear
            End With

            Return dest
        End Function

        ''' <summary>
        ''' The target is passed ByRef, so when the caller passes Nothing, the newly created object
        ''' is also assigned back to the caller's variable.
        ''' </summary>
        Public Shared Function ConvertTrackSetting(ByVal objV34TrackSetting As V4.DataObjectV34.Device.UserAuth.Parameter.CTrackSetting, ByRef objV32TrackSetting As V3.DataObjectV32.Device.UserAuth.Parameter.CTrackSetting) As V3.DataObjectV32.Device.UserAuth.Parameter.CTrackSetting
            If objV32TrackSetting Is Nothing Then
                objV32TrackSetting = New V3.DataObjectV32.Device.UserAuth.Parameter.CTrackSetting
            End If

            With objV32TrackSetting
                .TrackID = objV34TrackSetting.TrackID
                .TrackType = objV34TrackSetting.TrackType
                .TrackName = objV34TrackSetting.TrackName
                .TrackInfo = objV34TrackSetting.TrackInfo
                .EnableTrackPassword = objV34TrackSetting.EnableTrackPassword
                .TrackPassword = objV34TrackSetting.TrackPassword

                ' The nested groups are written into objects already held by the target rather
                ' than created here, so they must be non-Nothing on both the target and the
                ' source.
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

                ' Only the IsSend value is carried over for colour sending.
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

            Return objV32TrackSetting
        End Function

        ''' <summary>
        ''' Copies the counter type and count; a Nothing target is created and handed back through
        ''' the ByRef parameter.
        ''' </summary>
        Public Shared Function ConvertTypeCounter(ByVal objV34TrackTypeCounter As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounter, _
                                                 ByRef objV32TrackTypeCounter As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter
            If objV32TrackTypeCounter Is Nothing Then
                objV32TrackTypeCounter = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter
            End If

            With objV32TrackTypeCounter
                .CounterType = objV34TrackTypeCounter.CounterType
                .Count = objV34TrackTypeCounter.Count
            End With

            Return objV32TrackTypeCounter
        End Function

        ''' <summary>
        ''' Copies the size code and count; a Nothing target is created and handed back through the
        ''' ByRef parameter.
        ''' </summary>
        Public Shared Function ConvertSizeCounter(ByVal objV34TrackSizeCounter As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CSizeCounter, _
                                                   ByRef objV32TrackSizeCounter As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter
            If objV32TrackSizeCounter Is Nothing Then
                objV32TrackSizeCounter = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter
            End If

            With objV32TrackSizeCounter
                .SizeCode = objV34TrackSizeCounter.SizeCode
                .Count = objV34TrackSizeCounter.Count
            End With

            Return objV32TrackSizeCounter
        End Function
    End Class
End Namespace
