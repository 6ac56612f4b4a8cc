' Converts user-authentication track data from the V32 object model into the V30 model.
' CreateCollection builds a new V30 list, while MoveCollection writes into existing V30 entries
' that are flagged Edit or Add. Both pass each entry through ConvertItem, which copies the
' settings, the edit flag and the clear flag. When the source has a counter, ConvertItem also
' rebuilds it through the per-counter helpers. Each helper either fills the target object it is
' given or creates one when handed Nothing, then returns that object.
Imports UserAuthV32 = DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth
Imports UserAuthV30 = DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth
Imports CommonV32 = DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common
Imports CommonV30 = DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common
Imports ParamV32 = DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter
Imports ParamV30 = DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter

Namespace V32toV30.UserAuth
Public Class CTrack
    ''' <summary>
    ''' Produces one V30 entry per source entry, in source order. Passing Nothing as the target
    ''' makes ConvertItem allocate each entry, so an empty source yields an empty collection and a
    ''' Nothing source entry adds a Nothing entry.
    ''' </summary>
    Public Shared Function CreateCollection(ByVal sourceList As UserAuthV32.CTrackInfoCollection) As UserAuthV30.CTrackInfoCollection
        Dim destList As New UserAuthV30.CTrackInfoCollection
        For Each tInfo As UserAuthV32.CTrackInfo In sourceList
            destList.Add(ConvertItem(tInfo, Nothing))
        Next
        Return destList
    End Function
    ''' <summary>
    ''' Overwrites existing destination entries in place rather than appending, and returns how many
    ''' were written. For example, with destination flags Add, Edit, Delete, Add, None and a start
    ''' of 1, indexArray becomes {1,3}. Three eligible source items then fill slots 1 and 3, the
    ''' third stops the loop, and the result is 2.
    ''' </summary>
    Public Shared Function MoveCollection(ByVal sourceList As UserAuthV32.CTrackInfoCollection, _
                                        ByRef destList As UserAuthV30.CTrackInfoCollection, _
                                        ByVal intStartIndex As Integer) As Integer
		Dim j As Integer
		Dim indexArray As Integer() = Nothing
        Dim editIndex As Integer = 0
        Dim intMaxIndex As Integer = 0

        'get copy data list index
        With destList
            ' A start index past the end collects nothing, so the function returns 0.
            If intStartIndex <= .Count - 1 Then
                For j = intStartIndex To .Count - 1
                    Select Case .Item(j).EditFlag
                        Case CommonV30.CEnumDefine.EEditFlag.Edit, CommonV30.CEnumDefine.EEditFlag.Add
                        Case Else
                            Continue For
                    End Select
                    ' The array grows by one slot per eligible entry and stays Nothing when none
                    ' match, which the intMaxIndex check below relies on.
                    ReDim Preserve indexArray(intMaxIndex)
                    indexArray(intMaxIndex) = j
                    intMaxIndex += 1
                Next

                If intMaxIndex > 0 Then
                    ' Each source item flagged Add, None or Edit takes the next collected slot in
                    ' order, and such items beyond the collected slots are not written.
                    For Each tInfo As UserAuthV32.CTrackInfo In sourceList
                        ' Source items with any other flag are skipped and use up no destination
                        ' slot.
                        Select Case tInfo.EditFlag
                            Case CommonV32.CEnumDefine.EEditFlag.Add, CommonV32.CEnumDefine.EEditFlag.None, CommonV32.CEnumDefine.EEditFlag.Edit
                                If editIndex >= intMaxIndex Then Exit For
                                ' The return value is not needed here because ConvertItem fills
                                ' the existing object that destList already holds.
                                ConvertItem(tInfo, .Item(indexArray(editIndex)))
                                editIndex += 1
                        End Select
                    Next
                End If
            End If
        End With
        Return editIndex
    End Function

    Public Shared Function ConvertItem(ByVal source As UserAuthV32.CTrackInfo, _
                                       ByVal dest As UserAuthV30.CTrackInfo) As UserAuthV30.CTrackInfo
        ' A missing source gives Nothing, which CreateCollection then adds as is.
        If source Is Nothing Then
            Return Nothing
        End If

        If dest Is Nothing Then
            dest = New UserAuthV30.CTrackInfo
        End If

        With dest
            ' The setting is always replaced by a newly built object, even when an existing
            ' destination is being overwritten.
            .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)
            ' When the source has no counter, an existing destination keeps the TrackCounter it
            ' already had.
            If Not source.TrackCounter Is Nothing Then
                .TrackCounter = New ParamV30.CTrackCounter
                With .TrackCounter
                    .TrackID = source.TrackCounter.TrackID
                    .TrackType = source.TrackCounter.TrackType
                    Dim i As Integer = 0

                    ' Each counter list starts empty, so its contents match the source exactly
                    ' instead of adding to earlier values.
                    .TotalCounterList = New ParamV30.CTypeCounterCollection
                    For i = 0 To source.TrackCounter.TotalCounterList.Count - 1
                        .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList.Item(i), Nothing))
                    Next

                    .CopyCounterList = New ParamV30.CTypeCounterCollection
                    For i = 0 To source.TrackCounter.CopyCounterList.Count - 1
                        .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList.Item(i), Nothing))
                    Next

                    .PrintCounterList = New ParamV30.CTypeCounterCollection
                    For i = 0 To source.TrackCounter.PrintCounterList.Count - 1
                        .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList.Item(i), Nothing))
                    Next

                    .ScanFaxCounterList = New ParamV30.CTypeCounterCollection
                    For i = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                        .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList.Item(i), Nothing))
                    Next

                    .TotalSizeCounterList = New ParamV30.CSizeCounterCollection
                    For i = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                        .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList.Item(i), Nothing))
                    Next
                End With
            End If

            ' The flag mapping between the two formats is kept in this folder's Common.CCommon.
            .EditFlag = bt.psa.v4.DataConvertV401.UnityToUnity.V32toV30.Common.CCommon.GetEditFlag(source.EditFlag)
            .IsExecuteCounterClear = source.IsExecuteCounterClear
        End With

        Return dest
    End Function
    Public Shared Function ConvertTrackSetting(ByVal objV32TrackSetting As ParamV32.CTrackSetting, _
    ByRef objV30TrackSetting As ParamV30.CTrackSetting) As ParamV30.CTrackSetting
        ' Because the parameter is ByRef, a caller whose variable holds Nothing also receives the
        ' new object through that variable, as well as through the return value.
        If objV30TrackSetting Is Nothing Then objV30TrackSetting = New ParamV30.CTrackSetting

        With objV30TrackSetting
            .TrackID = objV32TrackSetting.TrackID
            .TrackType = objV32TrackSetting.TrackType
            .TrackName = objV32TrackSetting.TrackName
            .TrackInfo = objV32TrackSetting.TrackInfo
            .EnableTrackPassword = objV32TrackSetting.EnableTrackPassword
            .TrackPassword = objV32TrackSetting.TrackPassword

            ' The nested sections are filled field by field inside objects the V30 setting already
            ' holds, rather than being replaced.
            With .TotalPrint
                .Limit = objV32TrackSetting.TotalPrint.Limit
                .IsLimitOn = objV32TrackSetting.TotalPrint.IsLimitOn
            End With

            With .BwPrint
                .IsLimitOn = objV32TrackSetting.BwPrint.IsLimitOn
                .IsPrint = objV32TrackSetting.BwPrint.IsPrint
                .Limit = objV32TrackSetting.BwPrint.Limit
            End With
            With .ColorPrint
                .IsLimitOn = objV32TrackSetting.ColorPrint.IsLimitOn
                .IsPrint = objV32TrackSetting.ColorPrint.IsPrint
                .Limit = objV32TrackSetting.ColorPrint.Limit
            End With

            With .ColorSend
                .IsSend = objV32TrackSetting.ColorSend.IsSend
            End With
            With .BoxNumberLimit
                .IsLimitOn = objV32TrackSetting.BoxNumberLimit.IsLimitOn
                .Limit = objV32TrackSetting.BoxNumberLimit.Limit
                .LimitOn = objV32TrackSetting.BoxNumberLimit.LimitOn
                .LimitValue = objV32TrackSetting.BoxNumberLimit.LimitValue
            End With
        End With
        Return objV30TrackSetting
    End Function

    Public Shared Function ConvertTypeCounter(ByVal objV32TrackTypeCounter As ParamV32.CTypeCounter, _
        ByRef objV30TrackTypeCounter As ParamV30.CTypeCounter) As ParamV30.CTypeCounter
        ' This follows the same pattern as the setting conversion: it reuses the given object or
        ' creates one, copies the type and the count, and returns it.
        If objV30TrackTypeCounter Is Nothing Then objV30TrackTypeCounter = New ParamV30.CTypeCounter

        With objV30TrackTypeCounter
            .CounterType = objV32TrackTypeCounter.CounterType
            .Count = objV32TrackTypeCounter.Count

        End With
        Return objV30TrackTypeCounter
    End Function

    Public Shared Function ConvertSizeCounter(ByVal objV32TrackSizeCounter As ParamV32.CSizeCounter, _
        ByRef objV30TrackSizeCounter As ParamV30.CSizeCounter) As ParamV30.CSizeCounter
        ' The size code and count are copied the same way, into the given object or a new one.
        If objV30TrackSizeCounter Is Nothing Then objV30TrackSizeCounter = New ParamV30.CSizeCounter

        With objV30TrackSizeCounter
            .SizeCode = objV32TrackSizeCounter.SizeCode
            .Count = objV32TrackSizeCounter.Count
        End With
        Return objV30TrackSizeCounter
    End Function
End Class
End Namespace
