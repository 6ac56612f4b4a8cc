' Converts V322 user-auth track records into V401 track objects, including their settings,
' counters, edit flag and counter-clear flag. CreateCollection builds a new V401 collection with
' one new object per source item. MoveCollection instead overwrites existing destination entries
' that are flagged ADD or Update, starting from a given index. Both go through ConvertItem, which
' hands the setting to ConvertTrackSetting and each counter entry to ConvertTypeCounter or
' ConvertSizeCounter. Every converter fills a destination passed in, or creates one when it
' receives Nothing.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV401.Common
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth
Imports V322 = DRADEVIO.bt.psa.v4.DataObjectV322
Imports V401 = DRADEVIO.bt.psa.v4.DataObjectV401
Namespace V322toV401.UserAuth
    Public Class CTrack
        ''' <summary>
        ''' Produces one entry per source item, in source order; a Nothing source item makes
        ''' ConvertItem return Nothing, and that is what gets added.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As V322.Device.UserAuth.CTrackInfoCollection) As V401.Device.UserAuth.CTrackInfoCollection

            Dim dest As New V401.Device.UserAuth.CTrackInfoCollection

            For Each item As V322.Device.UserAuth.CTrackInfo In sourceList
                Dim destItem As V401.Device.UserAuth.CTrackInfo = CTrack.ConvertItem(item, Nothing)

                dest.Add(destItem)
            Next

            Return dest
        End Function

        ''' <summary>
        ''' Returns how many destination entries were overwritten. Example: destList has 5 entries,
        ''' intStartIndex is 2, and entries 2, 3 and 4 are flagged ADD, NONE and Update, so the
        ''' slots are {2, 4}. The first two source items flagged ADD, Update or NONE fill those
        ''' slots and 2 is returned. Source items with any other flag use no slot, and the
        ''' destination list never grows.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As V322.Device.UserAuth.CTrackInfoCollection, _
                                              ByRef destList As V401.Device.UserAuth.CTrackInfoCollection, _
                                              ByVal intStartIndex As Integer) As Integer
            Dim intIndex As Integer
            Dim intCount As Integer

            ' Holds the destination indexes that may be overwritten, in ascending order; it stays
            ' Nothing when no entry qualifies.
            Dim intAddIndex() As Integer = Nothing
            intCount = 0

            Dim intUseCount As Integer = 0

            ' When intStartIndex is above destList.Count - 1, nothing is written and 0 is
            ' returned.
            If intStartIndex <= destList.Count - 1 Then
                For intIndex = intStartIndex To destList.Count - 1
                    Select Case destList(intIndex).EditFlag
                        Case CEnumDefine.EEditFlag.ADD, CEnumDefine.EEditFlag.Update
                            ' ReDim Preserve with upper bound intCount grows the array by one
                            ' element and keeps the indexes already stored.
                            ReDim Preserve intAddIndex(intCount)
                            intAddIndex(intCount) = intIndex
                            intCount += 1
                    End Select
                Next

                '新規追加時
                If intCount > 0 Then
                    For Each item As V322.Device.UserAuth.CTrackInfo In sourceList
                        ' Once every collected slot is filled, the remaining source items are
                        ' ignored.
                        If intUseCount >= intCount Then Exit For
                        Select Case item.EditFlag
                            Case V322.Device.Common.CEnumDefine.EEditFlag.ADD, V322.Device.Common.CEnumDefine.EEditFlag.Update, V322.Device.Common.CEnumDefine.EEditFlag.NONE
                                ' Passing the existing destination object makes ConvertItem write
                                ' into it in place, so the return value is not needed.
                                CTrack.ConvertItem(item, destList(intAddIndex(intUseCount)))

                                intUseCount += 1
                        End Select
                    Next
                End If
            End If

            Return intUseCount
        End Function

        Public Shared Function ConvertItem(ByVal source As V322.Device.UserAuth.CTrackInfo, _
                                      ByVal dest As V401.Device.UserAuth.CTrackInfo) As V401.Device.UserAuth.CTrackInfo
            Dim intCount As Integer
            Dim intIndex As Integer

            ' A Nothing source returns Nothing before dest is touched or created.
            If source Is Nothing Then Return Nothing
            If dest Is Nothing Then dest = New V401.Device.UserAuth.CTrackInfo

            With dest
                ' The setting is always rebuilt as a new object, so a setting already on a reused
                ' dest is replaced rather than updated; source.TrackSetting must be set because
                ' ConvertTrackSetting reads its members directly.
                .TrackSetting = CTrack.ConvertTrackSetting(source.TrackSetting, Nothing)

                ' When the source has no counter, dest.TrackCounter is left as it was, so an entry
                ' reused by MoveCollection keeps its earlier counter.
                If Not source.TrackCounter Is Nothing Then
                    .TrackCounter = New V401.Device.UserAuth.Parameter.CTrackCounter
                    With .TrackCounter
                        .TrackID = source.TrackCounter.TrackID
                        .TrackType = source.TrackCounter.TrackType

                        '.TotalCounterList
                        intCount = 0
                        ' Each counter list is created fresh and filled in source order, so it
                        ' ends up with the same length as the matching source list.
                        .TotalCounterList = New V401.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intIndex = 0 To source.TrackCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(CTrack.ConvertTypeCounter(source.TrackCounter.TotalCounterList(intIndex), Nothing))
                        Next

                        '.CopyCounterList
                        .CopyCounterList = New V401.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intIndex = 0 To source.TrackCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(CTrack.ConvertTypeCounter(source.TrackCounter.CopyCounterList(intIndex), Nothing))
                        Next

                        '.PrintCounterList
                        .PrintCounterList = New V401.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intIndex = 0 To source.TrackCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(CTrack.ConvertTypeCounter(source.TrackCounter.PrintCounterList(intIndex), Nothing))
                        Next

                        '.ScanFaxCounterList
                        .ScanFaxCounterList = New V401.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intIndex = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(CTrack.ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(intIndex), Nothing))
                        Next

                        '.TotalSizeCounterList
                        .TotalSizeCounterList = New V401.Device.UserAuth.Parameter.CSizeCounterCollection
                        For intIndex = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(CTrack.ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(intIndex), Nothing))
                        Next
                    End With
                End If

                ' The V322 flag value is mapped to the V401 enum through CCommon.GetEditFlag
                ' rather than copied directly.
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)


                .IsExecuteCounterClear = source.IsExecuteCounterClear

            End With

            Return dest
        End Function


        ''' <summary>
        ''' Because dest is ByRef, a caller that passes a Nothing variable gets the new object back
        ''' in that variable as well. The nested groups are written into dest's own TotalPrint,
        ''' BwPrint, ColorPrint, ColorSend and BoxNumberLimit objects, so those must already exist
        ''' on dest, and the matching source groups must be set.
        ''' </summary>
        Public Shared Function ConvertTrackSetting(ByVal source As V322.Device.UserAuth.Parameter.CTrackSetting, _
                                                   ByRef dest As V401.Device.UserAuth.Parameter.CTrackSetting) As V401.Device.UserAuth.Parameter.CTrackSetting
            If dest Is Nothing Then dest = New V401.Device.UserAuth.Parameter.CTrackSetting

            With dest
                .TrackID = source.TrackID
                .TrackType = source.TrackType

                .TrackName = source.TrackName
                .TrackInfo = source.TrackInfo
                .EnableTrackPassword = source.EnableTrackPassword
                .TrackPassword = source.TrackPassword

                ' Only the fields listed here are copied; any other member of a V401 group keeps
                ' whatever value dest already held.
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

                ' Both pairs, IsLimitOn/Limit and LimitOn/LimitValue, are copied, so the two
                ' source pairs carry over unchanged even if they disagree.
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
        ''' Copies the counter type and count into dest, creating dest first when it is Nothing;
        ''' ConvertItem always passes Nothing, so each list entry becomes a new object.
        ''' </summary>
        Public Shared Function ConvertTypeCounter(ByVal source As V322.Device.UserAuth.Parameter.CTypeCounter, _
                                             ByRef dest As V401.Device.UserAuth.Parameter.CTypeCounter) As V401.Device.UserAuth.Parameter.CTypeCounter
            If dest Is Nothing Then dest = New V401.Device.UserAuth.Parameter.CTypeCounter

            With dest
                .CounterType = source.CounterType
                .Count = source.Count
            End With

            Return dest
        End Function

        ''' <summary>
        ''' Follows the same pattern as ConvertTypeCounter, but keyed by SizeCode instead of a
        ''' counter type; source must not be Nothing because its members are read without a check.
        ''' </summary>
        Public Shared Function ConvertSizeCounter(ByVal source As V322.Device.UserAuth.Parameter.CSizeCounter, _
                                             ByRef dest As V401.Device.UserAuth.Parameter.CSizeCounter) As V401.Device.UserAuth.Parameter.CSizeCounter
            If dest Is Nothing Then dest = New V401.Device.UserAuth.Parameter.CSizeCounter

            With dest
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With

            Return dest
        End Function

    End Class
End Namespace
