' Converts model 3.4 CTrackInfo objects into their V401 equivalents. Each item's track setting,
' its five counter lists and its edit flag are carried over. CreateCollection builds a fresh V401
' collection with one converted item per source item. MoveCollection instead writes converted
' source items into existing destination items that are flagged new or edited. Both paths go
' through ConvertItem, which hands the nested parts to ConvertTrackSetting, ConvertTypeCounter and
' ConvertSizeCounter; all members are shared and keep no state between calls.
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth

Namespace V34toV401.UserAuth
''' <summary>
''' Convert UserAuth CTrack to V401
''' </summary>
''' <remarks>for model:3.4</remarks>
Public Class CTrack

    ''' <summary>
    ''' Create CTrackInfoCollection by providing source list 
    ''' </summary>
    ''' <param name="sourceList">sourrce list</param>
    ''' <returns>CTrackInfoCollection</returns>
    Public Shared Function CreateCollection(ByVal sourceList As DataObjectV34.Device.UserAuth.CTrackInfoCollection) _
                            As DataObjectV401.Device.UserAuth.CTrackInfoCollection

        ' The result is always a new collection, and each element is a newly created V401 item
        ' because ConvertItem is given Nothing as its destination.
        Dim destList As New DataObjectV401.Device.UserAuth.CTrackInfoCollection()

        Dim item As DataObjectV34.Device.UserAuth.CTrackInfo
        For Each item In sourceList
            ' A Nothing entry in sourceList converts to Nothing and is still added, so the
            ' destination keeps the same count and order as the source.
            destList.Add(ConvertItem(item, Nothing))
        Next

        Return destList
    End Function


    ''' <summary>
    ''' Move element from v34 collection to v4 collection. 
    ''' Only move the item whose edit flag is new or edited
    ''' </summary>
    ''' <param name="sourceList">Original collection</param>
    ''' <param name="destList">The destination collection</param>
    ''' <param name="intStartIndex">Start index by collection index to add</param>
    ''' <returns>The count of original elemens have moved</returns>
    ''' <remarks>appcom NOT use it</remarks>
    Public Shared Function MoveCollection(ByVal sourceList As DataObjectV34.Device.UserAuth.CTrackInfoCollection, _
                                     ByRef destList As DataObjectV401.Device.UserAuth.CTrackInfoCollection, _
                                     ByVal intStartIndex As Integer) As Integer

        Dim i As Integer

        ' Holds the destination indexes that may be overwritten. It is grown one slot at a time
        ' with ReDim Preserve, so intLength always equals its used length.
        Dim lstIndex() As Integer = Nothing
        Dim intLength As Integer = 0
        Dim intResult As Integer = 0

        ' Nothing is moved unless intStartIndex lies at or before the last index of destList; with 5
        ' items, only start indexes 0 to 4 do any work.
        If intStartIndex <= (destList.Count - 1) Then

            With destList
                ' Only the range from intStartIndex to the end is scanned. For example, with 5
                ' items, start 2 and flags edited at 2 and new at 4, lstIndex becomes {2, 4} and
                ' intLength becomes 2.
                For i = intStartIndex To destList.Count - 1
                    Select Case .Item(i).EditFlag
                        Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eEdited, _
                        DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eNew
                            ReDim Preserve lstIndex(intLength)
                            lstIndex(intLength) = i
                            intLength = intLength + 1
                    End Select
                Next

                If intLength > 0 Then
                    Dim item As DataObjectV34.Device.UserAuth.CTrackInfo
                    ' Source items are paired in order with the collected slots. Continuing the
                    ' example, source flags old, other, new, edited send the first item to index 2
                    ' and the third to index 4. The fourth is not moved, and 2 is returned. Source
                    ' items with any other flag are skipped without using a slot.
                    For Each item In sourceList
                        If intResult >= intLength Then Exit For
                        Select Case item.EditFlag
                            Case DataObjectV34.Device.Common.CEnumDefine.EEditFlag.eEdited, _
                                DataObjectV34.Device.Common.CEnumDefine.EEditFlag.eOld, _
                                DataObjectV34.Device.Common.CEnumDefine.EEditFlag.eNew
                                ' The existing destination object is updated in place, so the
                                ' return value is not needed. Its TrackSetting is replaced, and
                                ' its TrackCounter is replaced only when the source has one.
                                ConvertItem(item, destList.Item(lstIndex(intResult)))
                                intResult = intResult + 1
                        End Select
                    Next
                End If

            End With
        End If

        ' The count of source items consumed. It is never more than the number of eligible
        ' destination slots.
        Return intResult
    End Function

    ''' <summary>
    ''' Convert element to V4 item
    ''' </summary>
    ''' <param name="source">Original element</param>
    ''' <param name="dest">The destination element</param>
    ''' <returns>The V4 item</returns>
    ''' <remarks>appcom DO use it</remarks>
    Public Shared Function ConvertItem(ByVal source As DataObjectV34.Device.UserAuth.CTrackInfo, _
                                     ByVal dest As DataObjectV401.Device.UserAuth.CTrackInfo) As DataObjectV401.Device.UserAuth.CTrackInfo

        ' This check lets CreateCollection pass Nothing entries straight through.
        If source Is Nothing Then
            Return Nothing
        End If

        If dest Is Nothing Then
            dest = New DataObjectV401.Device.UserAuth.CTrackInfo
        End If

        With dest
            ' Always builds a new CTrackSetting rather than updating the one already on dest.
            ' source.TrackSetting is read without a Nothing check.
            .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)

            ' When the source has no counter, dest keeps whatever TrackCounter it already had:
            ' Nothing for a new item, or the old value when MoveCollection reuses an item.
            If source.TrackCounter IsNot Nothing Then
                .TrackCounter = New DataObjectV401.Device.UserAuth.Parameter.CTrackCounter()

                With .TrackCounter

                    .TrackID = source.TrackCounter.TrackID
                    .TrackType = source.TrackCounter.TrackType

                    Dim i As Integer = 0

                    ' Each list is rebuilt from scratch so its length matches the source list
                    ' exactly. The source lists are read without Nothing checks.
                    .TotalCounterList = New DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection
                    For i = 0 To source.TrackCounter.TotalCounterList.Count - 1
                        .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList(i), Nothing))
                    Next

                    .CopyCounterList = New DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection
                    For i = 0 To source.TrackCounter.CopyCounterList.Count - 1
                        .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList(i), Nothing))
                    Next

                    .PrintCounterList = New DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection
                    For i = 0 To source.TrackCounter.PrintCounterList.Count - 1
                        .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList(i), Nothing))
                    Next

                    .ScanFaxCounterList = New DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection
                    For i = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                        .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(i), Nothing))
                    Next

                    .TotalSizeCounterList = New DataObjectV401.Device.UserAuth.Parameter.CSizeCounterCollection
                    For i = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                        .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(i), Nothing))
                    Next
                End With
            End If

            ' The 3.4 edit flag is translated to the V401 enum by the shared common helper, rather
            ' than cast directly.
            .EditFlag = DataConvertV401.UnityToUnity.V34toV401.Common.CCommon.GetEditFlag(source.EditFlag)

            ' This value is copied as-is, so a pending counter clear requested on the 3.4 item
            ' carries over to V401.
            .IsExecuteCounterClear = source.IsExecuteCounterClear
        End With

        Return dest
    End Function

    ''' <summary>
    ''' Convert track setting
    ''' </summary>
    ''' <param name="source">Original element</param>
    ''' <param name="dest">The destination element</param>
    ''' <returns>The V4 item</returns>
    Public Shared Function ConvertTrackSetting(ByVal source As DataObjectV34.Device.UserAuth.Parameter.CTrackSetting, _
                                     ByRef dest As DataObjectV401.Device.UserAuth.Parameter.CTrackSetting) As DataObjectV401.Device.UserAuth.Parameter.CTrackSetting

        ' dest is ByRef, so the caller's variable also receives the newly created object.
        If dest Is Nothing Then
            dest = New DataObjectV401.Device.UserAuth.Parameter.CTrackSetting
        End If

        With dest
            .TrackID = source.TrackID
            .TrackType = source.TrackType
            .TrackName = source.TrackName
            .TrackInfo = source.TrackInfo
            .EnableTrackPassword = source.EnableTrackPassword
            .TrackPassword = source.TrackPassword

            ' The nested setting objects are written into rather than replaced, so dest must
            ' already provide TotalPrint, BwPrint, ColorPrint, ColorSend and BoxNumberLimit.
            ' TotalPrint takes only its limit and on flag.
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

            ' Only the send permission exists for colour sending, so it is the single value
            ' copied.
            With .ColorSend
                .IsSend = source.ColorSend.IsSend
            End With

            ' Both the IsLimitOn/Limit pair and the LimitOn/LimitValue pair are copied verbatim,
            ' with no reconciliation between them.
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
    ''' Convert type counter
    ''' </summary>
    ''' <param name="source">Original element</param>
    ''' <param name="dest">The destination element</param>
    ''' <returns>The V4 item</returns>
    Public Shared Function ConvertTypeCounter(ByVal source As DataObjectV34.Device.UserAuth.Parameter.CTypeCounter, _
                                     ByRef dest As DataObjectV401.Device.UserAuth.Parameter.CTypeCounter) As DataObjectV401.Device.UserAuth.Parameter.CTypeCounter

        ' Copies the counter type and its count. The ByRef dest lets a caller reuse an existing
        ' object, although ConvertItem always passes Nothing here.
        If dest Is Nothing Then
            dest = New DataObjectV401.Device.UserAuth.Parameter.CTypeCounter
        End If

        With dest
            .CounterType = source.CounterType
            .Count = source.Count
        End With

        Return dest

    End Function

    ''' <summary>
    ''' Convert size counter
    ''' </summary>
    ''' <param name="source">Original element</param>
    ''' <param name="dest">The destination element</param>
    ''' <returns>The V4 item</returns>
    Public Shared Function ConvertSizeCounter(ByVal source As DataObjectV34.Device.UserAuth.Parameter.CSizeCounter, _
                                     ByRef dest As DataObjectV401.Device.UserAuth.Parameter.CSizeCounter) As DataObjectV401.Device.UserAuth.Parameter.CSizeCounter

        ' Mirrors ConvertTypeCounter, keyed by size code instead of counter type. Each call from
        ' ConvertItem produces a new object.
        If dest Is Nothing Then
            dest = New DataObjectV401.Device.UserAuth.Parameter.CSizeCounter
        End If

        With dest
            .SizeCode = source.SizeCode
            .Count = source.Count
        End With

        Return dest

    End Function


End Class
End Namespace
