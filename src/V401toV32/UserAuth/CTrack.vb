Imports System.Collections.Generic
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device
Namespace V401toV32.UserAuth
''' <summary>
''' Shared helpers that copy V401 track data into V32 objects. The class keeps no state, so every
''' call depends only on its arguments.
''' </summary>
Public Class CTrack

#Region "Common"

    ''' <summary>
    ''' Create Collection
    ''' </summary>
    ''' <param name="sourceList">CTrackInfoCollection</param>
    ''' <returns>CTrackInfoCollection</returns>
    ''' <remarks>convert from v401 to V32</remarks>
    Public Shared Function CreateCollection(ByVal sourceList As V4.DataObjectV401.Device.UserAuth.CTrackInfoCollection) As V3.DataObjectV32.Device.UserAuth.CTrackInfoCollection
        Dim destTrackInfoCollection As V3.DataObjectV32.Device.UserAuth.CTrackInfoCollection

        ' create object
        destTrackInfoCollection = New V3.DataObjectV32.Device.UserAuth.CTrackInfoCollection

        ' create item
        For Each item As V4.DataObjectV401.Device.UserAuth.CTrackInfo In sourceList
            ' Passing Nothing makes ConvertItem build a fresh entry. A Nothing source item adds
            ' Nothing to the collection.
            destTrackInfoCollection.Add(ConvertItem(item, Nothing))
        Next
        ' return data
        CreateCollection = destTrackInfoCollection
    End Function

    ''' <summary>
    ''' Move Collection
    ''' </summary>
    ''' <param name="sourceList">collection of source object</param>
    ''' <param name="destList">destination object which will be moved from source object</param>
    ''' <param name="intStartIndex">index of element need  to be converted</param>
    ''' <returns>number of converted items</returns>
    ''' <remarks>convert from v401 to V32</remarks>
    Public Shared Function MoveCollection(ByVal sourceList As V4.DataObjectV401.Device.UserAuth.CTrackInfoCollection, ByRef destList As V3.DataObjectV32.Device.UserAuth.CTrackInfoCollection, ByVal intStartIndex As Integer) As Integer
        Dim indexOfDestList() As Integer = Nothing
        Dim indexOfdestArr As Integer
        Dim iLoop As Integer
        iLoop = 0
        ' loop for destList
        With destList
            ' collect index of each destList item to be converted
            If intStartIndex <= ((CType(destList, System.Collections.CollectionBase).Count - 1)) Then
                For i As Integer = intStartIndex To CType(destList, System.Collections.CollectionBase).Count - 1
                    ' check destList data to convert
                    Select Case destList(i).EditFlag
                        ' The empty CREATE and DELETE branches fall through to the recording step
                        ' below. Only entries with those flags are kept as slots to fill.
                        Case V3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.CREATE
                        Case V3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.DELETE
                        Case Else
                            Continue For ' skip
                    End Select
                    ' The array grows by one per recorded slot, so it holds destination indexes in
                    ' ascending order.
                    ReDim Preserve indexOfDestList(iLoop)
                    indexOfDestList(iLoop) = i
                    iLoop = iLoop + 1
                Next
            End If
            ' With no slots recorded, the source is never read and the method returns 0.
            If iLoop > 0 Then
                For Each item As V4.DataObjectV401.Device.UserAuth.CTrackInfo In sourceList
                    Select Case item.EditFlag
                        ' Source items flagged CREATE, VOID or UPDATE are paired in order with the
                        ' recorded slots. The n-th matching source item overwrites the entry at
                        ' the n-th recorded index. Other source items are skipped and use no slot.
                        Case V4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.CREATE, V4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.VOID, V4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.UPDATE
                            ' stop once every recorded slot has been filled
                            If indexOfdestArr >= iLoop Then Exit For
                            ' convert sourceList element
                            ConvertItem(item, destList(indexOfDestList(indexOfdestArr)))
                            indexOfdestArr = indexOfdestArr + 1
                    End Select
                Next
            End If
        End With
        ' Returns how many source items were written into slots, not how many slots were found.
        MoveCollection = indexOfdestArr
    End Function

    ''' <summary>
    ''' Convert from v401 Object To V32 Object
    ''' </summary>
    ''' <param name="source">V401 Object</param>
    ''' <param name="dest">V32 object</param>
    ''' <returns>V32 object</returns>
    ''' <remarks>convert from v401 to V32</remarks>
    Public Shared Function ConvertItem(ByVal source As V4.DataObjectV401.Device.UserAuth.CTrackInfo, ByVal dest As V3.DataObjectV32.Device.UserAuth.CTrackInfo) As V3.DataObjectV32.Device.UserAuth.CTrackInfo
        ' check source and destination of information 
        If source Is Nothing Then Return Nothing
        ' A reused destination keeps any field not assigned below. That includes its old
        ' TrackCounter when the source has none.
        If dest Is Nothing Then
            dest = New V3.DataObjectV32.Device.UserAuth.CTrackInfo
        End If

        With dest
            ' V401:CTrackSetting
            .TrackSetting = CTrack.ConvertTrackSetting(source.TrackSetting, Nothing)
            ' v401:CTrackCounter
            If Not source.TrackCounter Is Nothing Then

                ' create V32:CTrackCounter 
                .TrackCounter = New V3.DataObjectV32.Device.UserAuth.Parameter.CTrackCounter
                With .TrackCounter
                    .TrackID = source.TrackCounter.TrackID
                    .TrackType = source.TrackCounter.TrackType
                    Dim count As Integer = 0
                    ' total count list
                    .TotalCounterList = New V3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection
                    ' An empty source list leaves an empty destination list, not Nothing.
                    For count = 0 To source.TrackCounter.TotalCounterList.Count - 1
                        .TotalCounterList.Add(CTrack.ConvertTypeCounter(source.TrackCounter.TotalCounterList(count), Nothing))
                    Next
                    ' copy count list
                    .CopyCounterList = New V3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection
                    For count = 0 To source.TrackCounter.CopyCounterList.Count - 1
                        .CopyCounterList.Add(CTrack.ConvertTypeCounter(source.TrackCounter.CopyCounterList(count), Nothing))
                    Next
                    .PrintCounterList = New V3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection
                    For count = 0 To source.TrackCounter.PrintCounterList.Count - 1
                        .PrintCounterList.Add(CTrack.ConvertTypeCounter(source.TrackCounter.PrintCounterList(count), Nothing))
                    Next
                    .ScanFaxCounterList = New V3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection
                    For count = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                        .ScanFaxCounterList.Add(CTrack.ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(count), Nothing))
                    Next
                    .TotalSizeCounterList = New V3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounterCollection
                    For count = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                        .TotalSizeCounterList.Add(CTrack.ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(count), Nothing))
                    Next
                End With
            End If
            ' The edit flag goes through the shared mapping because the two versions define
            ' separate enum types.
            .EditFlag = V4.DataConvertV401.UnityToUnity.V401toV32.Common.CCommon.GetEditFlag(source.EditFlag)
            ' Copied so the older model still carries the request to clear counters.
            .IsExecuteCounterClear = source.IsExecuteCounterClear
        End With

        ConvertItem = dest

    End Function

    ''' <summary>
    ''' Converts v401 CTrackSetting to v32 CTrackSetting
    ''' </summary>
    ''' <param name="objV401TrackSetting">Source V401 CTrackSetting</param>
    ''' <param name="objV32TrackSetting">Destination V32 CTrackSetting to be converted</param>
    ''' <returns>Converted V32 CTrackSetting</returns>
    ''' <remarks>convert from v401 to V32</remarks>
    Public Shared Function ConvertTrackSetting(ByVal objV401TrackSetting As V4.DataObjectV401.Device.UserAuth.Parameter.CTrackSetting, _
            ByRef objV32TrackSetting As V3.DataObjectV32.Device.UserAuth.Parameter.CTrackSetting) As V3.DataObjectV32.Device.UserAuth.Parameter.CTrackSetting
        ' The parameter is ByRef, so a caller passing a variable set to Nothing gets the new
        ' object back in that variable.
        If objV32TrackSetting Is Nothing Then
            objV32TrackSetting = New V3.DataObjectV32.Device.UserAuth.Parameter.CTrackSetting
        End If

        With objV32TrackSetting
            ' The source setting and its sub-objects must not be Nothing. The V32 sub-objects are
            ' written in place, so they must already exist on the destination.
            .TrackID = objV401TrackSetting.TrackID
            .TrackType = objV401TrackSetting.TrackType
            .TrackName = objV401TrackSetting.TrackName
            .TrackInfo = objV401TrackSetting.TrackInfo
            .EnableTrackPassword = objV401TrackSetting.EnableTrackPassword
            .TrackPassword = objV401TrackSetting.TrackPassword

            ' Total AMount of Print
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
            ' The number of boxes saved to the machine
            With .BoxNumberLimit
                ' Both limit pairs are copied as they stand; no value is derived from the other.
                .IsLimitOn = objV401TrackSetting.BoxNumberLimit.IsLimitOn
                .Limit = objV401TrackSetting.BoxNumberLimit.Limit
                .LimitOn = objV401TrackSetting.BoxNumberLimit.LimitOn
                .LimitValue = objV401TrackSetting.BoxNumberLimit.LimitValue
            End With
        End With
        ConvertTrackSetting = objV32TrackSetting
    End Function

    ''' <summary>
    ''' Converts v401 CTypeCounter to v32 CTypeCounter
    ''' </summary>
    ''' <param name="objV401TrackTypeCounter">Source V401 CTypeCounter</param>
    ''' <param name="objV32TrackTypeCounter">Destination V32 CTypeCounter to be converted</param>
    ''' <returns>Converted V32 CTypeCounter</returns>
    ''' <remarks>convert from v401 to V32</remarks>
    Public Shared Function ConvertTypeCounter(ByVal objV401TrackTypeCounter As V4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter, _
                                              ByRef objV32TrackTypeCounter As V3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter) As V3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter
        ' ByRef, as in ConvertTrackSetting: a Nothing variable passed in receives the new counter.
        If objV32TrackTypeCounter Is Nothing Then
            objV32TrackTypeCounter = New V3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter
        End If

        With objV32TrackTypeCounter
            .CounterType = objV401TrackTypeCounter.CounterType
            .Count = objV401TrackTypeCounter.Count
        End With
        ConvertTypeCounter = objV32TrackTypeCounter
    End Function

    ''' <summary>
    ''' Converts v401 CSizeCounter to v32 CSizeCounter
    ''' </summary>
    ''' <param name="objV401TrackSizeCounter">Source V401 CSizeCounter</param>
    ''' <param name="objV32TrackSizeCounter">Destination V32 CSizeCounter to be converted</param>
    ''' <returns>Converted V32 CSizeCounter</returns>
    ''' <remarks>convert from v401 to V32</remarks>
    Public Shared Function ConvertSizeCounter(ByVal objV401TrackSizeCounter As V4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter, _
                                              ByRef objV32TrackSizeCounter As V3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter) As V3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter
        ' ByRef, as in ConvertTrackSetting: a Nothing variable passed in receives the new counter.
        If objV32TrackSizeCounter Is Nothing Then
            objV32TrackSizeCounter = New V3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter
        End If

        With objV32TrackSizeCounter
            .SizeCode = objV401TrackSizeCounter.SizeCode
            .Count = objV401TrackSizeCounter.Count
        End With
        ConvertSizeCounter = objV32TrackSizeCounter
    End Function

#End Region

End Class
End Namespace
