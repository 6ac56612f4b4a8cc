' Converts track records from the V401 object model into the V30 model. CreateCollection builds a
' fresh V30 collection by converting each source item, while MoveCollection writes eligible source
' items into existing destination slots flagged eDelete or NA and returns how many it filled.
' ConvertItem copies one record and hands the setting and counter parts to ConvertTrackSetting,
' ConvertTypeCounter and ConvertSizeCounter. Each converter fills a destination passed in or
' creates one when given Nothing. No state is shared between calls.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V401toV30.Common

Namespace V401toV30.UserAuth
Public Class CTrack
    ''' <summary>
    ''' Produces one output entry per source item, in source order, so an empty source gives an
    ''' empty collection. A Nothing source item yields the Nothing that ConvertItem returns for it.
    ''' </summary>
    Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CTrackInfoCollection) _
        As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfoCollection

        Dim destList As New DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfoCollection
     
        For Each obj As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CTrackInfo In sourceList
            ' Passing Nothing as the destination makes ConvertItem allocate a new V30 object for
            ' every item.
            destList.Add(ConvertItem(obj, Nothing))
        Next

        Return destList
    End Function

    ''' <summary>
    ''' Overwrites existing destination objects in place rather than adding or removing entries. The
    ''' count it returns is bounded by both the number of reusable slots and the number of eligible
    ''' source items.
    ''' </summary>
    Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CTrackInfoCollection, _
                                          ByRef destList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfoCollection, _
                                          ByVal intStartIndex As Integer) As Integer

        Dim i As Integer
        Dim h As Integer
        ' arrDirty holds the destination indices of reusable slots in ascending order, h counts
        ' those slots and p counts the slots filled so far.
        Dim arrDirty() As Integer = Nothing
        Dim p As Integer

        h = 0
        p = 0

        With destList
            ' Nothing is scanned or filled unless intStartIndex lies at or before the last item;
            ' otherwise the result is 0.
            If intStartIndex <= .Count - 1 Then
                ' Example: with five destination items, intStartIndex 2 and flags eDelete,
                ' eUpdate, NA at indices 2 to 4, arrDirty becomes {2, 4} and h becomes 2.
                For i = intStartIndex To .Count - 1
                    ' ÏXt@Oª¢Á½ê
                    Select Case .Item(i).EditFlag
                        Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.eDelete, _
                             DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.NA

                            ' Grows the array by one element each time and keeps the indices
                            ' already recorded.
                            ReDim Preserve arrDirty(h)

                            arrDirty(h) = i
                            h += 1
                    End Select
                Next

                ' The second pass runs only when at least one reusable slot was found.
                If h > 0 Then
                    ' Source items whose flag is not eNoChange, eAdd or eUpdate are passed over
                    ' and use no slot.
                    For Each objTrackInfoV401 As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CTrackInfo In sourceList
                        Select Case objTrackInfoV401.EditFlag
                            ' ÏXt@Oª0A1A3Ìê
                            Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eNoChange, _
                                    DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eAdd, _
                                    DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eUpdate

                                ' Stops once every reusable slot is filled, and any remaining
                                ' eligible source items are dropped rather than appended.
                                ' Continuing the example, with three eligible sources only two are
                                ' written and 2 is returned.
                                If p >= h Then Exit For
                                ' ConvertItem writes into the destination object at that index,
                                ' overwriting its fields including EditFlag. The return value is
                                ' not needed because it is that same object.
                                ConvertItem(objTrackInfoV401, .Item(arrDirty(p)))
                                p += 1
                        End Select
                    Next
                End If
            End If
        End With

        Return p
    End Function

    ' CTrackInfo   IuWFNgÌ tH[}bgÉÏ·
    Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CTrackInfo, _
                                        ByVal dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfo) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfo

        ' The supplied dest is reused when present. A Nothing source returns Nothing and leaves
        ' any supplied dest untouched.
        Dim objV30TrackInfo As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfo = dest

        If source Is Nothing Then
            Return Nothing
        End If

        If objV30TrackInfo Is Nothing Then
            objV30TrackInfo = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfo
        End If

        ' TrackSetting is always replaced with a newly built object, because Nothing is passed to
        ' ConvertTrackSetting. It is never filled into the setting already on a reused
        ' destination.
        With objV30TrackInfo
            ' uÂîñv
            .TrackSetting = CTrack.ConvertTrackSetting(source.TrackSetting, Nothing)
            ' uÈîñv
            If source.TrackCounter IsNot Nothing Then

                ' A new counter object replaces the old one. When the source has no TrackCounter
                ' this block is skipped, and a reused destination keeps its previous counters.
                .TrackCounter = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTrackCounter

                With .TrackCounter
                    .TrackID = source.TrackCounter.TrackID
                    .TrackType = source.TrackCounter.TrackType

                    Dim i As Integer = 0

                    ' ^Cvg[J[
                    .TotalCounterList = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounterCollection
                    ' Each counter list is rebuilt as a new collection of converted copies in
                    ' source order, so the V30 lists share no counter objects with the V401 lists.
                    For i = 0 To source.TrackCounter.TotalCounterList.Count - 1
                        .TotalCounterList.Add(CTrack.ConvertTypeCounter(source.TrackCounter.TotalCounterList.Item(i), Nothing))
                    Next

                    ' Rs[gÈî[g[Jövg[J[
                    .CopyCounterList = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounterCollection
                    For i = 0 To source.TrackCounter.CopyCounterList.Count - 1
                        .CopyCounterList.Add(CTrack.ConvertTypeCounter(source.TrackCounter.CopyCounterList.Item(i), Nothing))
                    Next
                    ' vgÈî[g[Jövg[J[
                    .PrintCounterList = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounterCollection
                    For i = 0 To source.TrackCounter.PrintCounterList.Count - 1
                        .PrintCounterList.Add(CTrack.ConvertTypeCounter(source.TrackCounter.PrintCounterList.Item(i), Nothing))
                    Next
                    ' XLt@bNXöî[g[Jövg[J[
                    .ScanFaxCounterList = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounterCollection
                    For i = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                        .ScanFaxCounterList.Add(CTrack.ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList.Item(i), Nothing))
                    Next

                    ' ^Cvg[Jõµg[[Jövg[J[
                    .TotalSizeCounterList = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounterCollection
                    ' Size counters go through ConvertSizeCounter, which copies SizeCode and
                    ' Count.
                    For i = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                        .TotalSizeCounterList.Add(CTrack.ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList.Item(i), Nothing))
                    Next

                End With
            End If

            ' The V401 and V30 EEditFlag values belong to separate enum types, so the flag is
            ' mapped through CCommon.GetEditFlag rather than assigned directly.
            .EditFlag = CCommon.GetEditFlag(source.EditFlag)
            .IsExecuteCounterClear = source.IsExecuteCounterClear
        End With
        Return objV30TrackInfo
    End Function

    ' utÂ@ÝèîñvÌ tH[}bgÉÏ·
    Public Shared Function ConvertTrackSetting(ByVal objV401TrackSetting As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTrackSetting, _
                                                ByRef objV30TrackSetting As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTrackSetting) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTrackSetting

        ' Because the parameter is ByRef, a caller holding a Nothing variable gets the new object
        ' assigned back to that variable as well as returned. ConvertItem passes a literal
        ' Nothing, so only the return value reaches it.
        If objV30TrackSetting Is Nothing Then
            objV30TrackSetting = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTrackSetting
        End If
        With objV30TrackSetting
            .TrackID = objV401TrackSetting.TrackID
            .TrackType = objV401TrackSetting.TrackType
            .TrackName = objV401TrackSetting.TrackName
            .TrackInfo = objV401TrackSetting.TrackInfo
            .EnableTrackPassword = objV401TrackSetting.EnableTrackPassword
            .TrackPassword = objV401TrackSetting.TrackPassword
            ' The nested groups are written into sub-objects already present on the V30 setting,
            ' field by field. TotalPrint copies Limit and IsLimitOn, while the print groups below
            ' also copy IsPrint.
            With .TotalPrint
                .Limit = objV401TrackSetting.TotalPrint.Limit
                .IsLimitOn = objV401TrackSetting.TotalPrint.IsLimitOn
            End With
            With .BwPrint
                .IsLimitOn = objV401TrackSetting.BwPrint.IsLimitOn
                .IsPrint = objV401TrackSetting.BwPrint.IsPrint
                .Limit = objV401TrackSetting.BwPrint.Limit
            End With
            With .ColorPrint
                .IsLimitOn = objV401TrackSetting.ColorPrint.IsLimitOn
                .IsPrint = objV401TrackSetting.ColorPrint.IsPrint
                .Limit = objV401TrackSetting.ColorPrint.Limit
            End With
            With .ColorSend
                .IsSend = objV401TrackSetting.ColorSend.IsSend
            End With
            ' Both the IsLimitOn/Limit and the LimitOn/LimitValue pairs are copied unchanged.
            With .BoxNumberLimit
                .IsLimitOn = objV401TrackSetting.BoxNumberLimit.IsLimitOn
                .Limit = objV401TrackSetting.BoxNumberLimit.Limit
                .LimitOn = objV401TrackSetting.BoxNumberLimit.LimitOn
                .LimitValue = objV401TrackSetting.BoxNumberLimit.LimitValue
            End With
        End With
        Return objV30TrackSetting
    End Function

    ' ¨ CTypeCounter   IuWFNgÌtH[}bgÉÏ·
    Public Shared Function ConvertTypeCounter(ByVal objV401TrackTypeCounter As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter,
                                               ByRef objV30TrackTypeCounter As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter

        ' Uses the same fill-or-create pattern as ConvertTrackSetting: a Nothing destination is
        ' replaced by a new counter, which is also assigned back through ByRef.
        If objV30TrackTypeCounter Is Nothing Then
            objV30TrackTypeCounter = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter
        End If
        With objV30TrackTypeCounter
            .CounterType = objV401TrackTypeCounter.CounterType
            .Count = objV401TrackTypeCounter.Count
        End With

        Return objV30TrackTypeCounter
    End Function

    ' ¨ CSizeCounter   IuWFNgÌtH[}bgÉÏ·
    Public Shared Function ConvertSizeCounter(ByVal objV401TrackSizeCounter As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter,
                                               ByRef objV30TrackSizeCounter As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter

        ' Uses the same fill-or-create pattern, and the new object is assigned back through the
        ' ByRef parameter.
        If objV30TrackSizeCounter Is Nothing Then
            objV30TrackSizeCounter = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter
        End If
        With objV30TrackSizeCounter
            .SizeCode = objV401TrackSizeCounter.SizeCode
            .Count = objV401TrackSizeCounter.Count
        End With

        Return objV30TrackSizeCounter
    End Function

End Class
End Namespace
