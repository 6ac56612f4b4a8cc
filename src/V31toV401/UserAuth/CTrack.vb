' Converts user-auth track data from the v3.1 device data objects into their v4.0.1 counterparts.
' CreateCollection builds a new v4 collection by passing each v3 item through ConvertItem.
' MoveCollection instead reuses v4 items already flagged Edit or NEW and overwrites them in order
' with v3 items. ConvertItem copies one track, handing its setting to ConvertTrackSetting and each
' counter list entry to ConvertTypeCounter or ConvertSizeCounter. Each Convert method fills the
' dest it is given, or creates one when dest is Nothing, and returns it.
Imports DRADEVIO.bt.psa.v3.DataObjectV31.Device
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device

Namespace V31toV401.UserAuth

    ''' <summary>
    ''' All shown members are Shared, so the class keeps no state between calls.
    ''' </summary>
    Public Class CTrack

        ''' <summary>
        ''' Produces one destination entry per source entry, in source order. An empty source yields
        ''' an empty collection, and a Nothing entry is added as Nothing because ConvertItem returns
        ''' Nothing for it.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As v3.DataObjectV31.Device.UserAuth.CTrackInfoCollection) As v4.DataObjectV401.Device.UserAuth.CTrackInfoCollection

            Dim destList As New v4.DataObjectV401.Device.UserAuth.CTrackInfoCollection()

            Dim sourceItem As v3.DataObjectV31.Device.UserAuth.CTrackInfo
            For Each sourceItem In sourceList
                destList.Add(ConvertItem(sourceItem, Nothing))
            Next
            Return destList

        End Function

        ''' <summary>
        ''' Returns how many destination items were overwritten: the smaller of the count of
        ''' Edit/NEW destination items at or after intStartIndex and the count of source items
        ''' flagged DefValue, NoEdit or Delete. Example: destination flags from index 2 are NoEdit,
        ''' Edit, NEW, so aryIndex becomes {3,4}. Source flags NEW, NoEdit, Delete, DefValue then
        ''' skip the first item, write the second into item 3 and the third into item 4, exit on the
        ''' fourth, and return 2.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As v3.DataObjectV31.Device.UserAuth.CTrackInfoCollection, ByRef destList As v4.DataObjectV401.Device.UserAuth.CTrackInfoCollection, ByVal intStartIndex As Integer) As Integer

            Dim i As Integer
            Dim j As Integer
            Dim aryIndex() As Integer = Nothing
            Dim intCopyCount As Integer = 0

            '컬렉션의 하단에서부터 Edit, New항목을 찾아 버퍼에 등록
            If intStartIndex <= destList.Count - 1 Then
                ' A start index past the end leaves intCopyCount at 0, so nothing is written and 0
                ' is returned.
                For i = intStartIndex To destList.Count - 1
                    Select Case destList.Item(i).EditFlag
                        Case v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Edit, _
                            v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.NEW
                            ' The array grows by one slot per match, so aryIndex(k) holds the k-th
                            ' matching position in ascending order.
                            ReDim Preserve aryIndex(intCopyCount)
                            aryIndex(intCopyCount) = i
                            intCopyCount += 1
                    End Select
                Next
            End If

            '구버젼 정보로, 버퍼에 저장된 Edit, New항목을 갱신
            If intCopyCount > 0 Then
                For Each sourceItem As v3.DataObjectV31.Device.UserAuth.CTrackInfo In sourceList
                    ' Source items flagged Edit or NEW fall through this Select and consume no
                    ' destination slot.
                    Select Case sourceItem.EditFlag
                        Case v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.DefValue, _
                              v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.NoEdit, _
                              v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Delete
                            ' Stops once every buffered destination slot has been filled; any
                            ' remaining source items are ignored.
                            If j >= intCopyCount Then Exit For
                            ' Passing the existing item as dest makes ConvertItem overwrite it in
                            ' place rather than create a new object, so the collection keeps the
                            ' same items in the same order.
                            ConvertItem(sourceItem, destList.Item(aryIndex(j)))
                            j += 1
                    End Select
                Next
            End If

            Return j

        End Function

        Public Shared Function ConvertItem(ByVal source As v3.DataObjectV31.Device.UserAuth.CTrackInfo, ByVal dest As v4.DataObjectV401.Device.UserAuth.CTrackInfo) As v4.DataObjectV401.Device.UserAuth.CTrackInfo

            ' A Nothing source gives Nothing whatever dest is, and a supplied dest is left
            ' untouched.
            If source Is Nothing Then Return Nothing

            If dest Is Nothing Then
                dest = New v4.DataObjectV401.Device.UserAuth.CTrackInfo()
            End If

            With dest
                ' The setting is rebuilt as a new object on every call, since Nothing is passed
                ' instead of the dest's current setting.
                .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)
                ' When the source has no counter, the dest keeps whatever TrackCounter it already
                ' held; otherwise a fresh counter with freshly built lists replaces it.
                If Not source.TrackCounter Is Nothing Then
                    .TrackCounter = New v4.DataObjectV401.Device.UserAuth.Parameter.CTrackCounter()
                    With .TrackCounter
                        .TrackID = source.TrackCounter.TrackID
                        .TrackType = source.TrackCounter.TrackType

                        Dim i As Integer = 0
                        .TotalCounterList = New v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection()
                        ' Each list starts empty and is filled by index in source order, so every
                        ' dest list ends with the same length and order as its source list.
                        For i = 0 To source.TrackCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList(i), Nothing))
                        Next
                        .CopyCounterList = New v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For i = 0 To source.TrackCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList(i), Nothing))
                        Next
                        .PrintCounterList = New v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For i = 0 To source.TrackCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList(i), Nothing))
                        Next
                        .ScanFaxCounterList = New v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For i = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(i), Nothing))
                        Next
                        .TotalSizeCounterList = New v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounterCollection()
                        For i = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(i), Nothing))
                        Next
                    End With
                End If
                ' The edit flag is mapped from the v3 enum to the v4 enum through GetEditFlag
                ' rather than being assigned directly.
                .EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear
            End With
            Return dest

        End Function


        ''' <summary>
        ''' Scalar fields are copied directly, while the nested limit groups are written into the
        ''' sub-objects the dest already holds. Because dest is ByRef, a caller's variable holding
        ''' Nothing also receives the newly created setting, not only the return value.
        ''' </summary>
        Public Shared Function ConvertTrackSetting(ByVal source As v3.DataObjectV31.Device.UserAuth.Parameter.CTrackSetting, _
                                                     ByRef dest As v4.DataObjectV401.Device.UserAuth.Parameter.CTrackSetting) As v4.DataObjectV401.Device.UserAuth.Parameter.CTrackSetting

            If dest Is Nothing Then
                dest = New v4.DataObjectV401.Device.UserAuth.Parameter.CTrackSetting()
            End If

            With dest
                .TrackID = source.TrackID
                .TrackType = source.TrackType
                .TrackName = source.TrackName
                .TrackInfo = source.TrackInfo
                .EnableTrackPassword = source.EnableTrackPassword
                .TrackPassword = source.TrackPassword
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
        ''' Copies the counter type and its count into the given v4 counter, or into a new one,
        ''' which a ByRef Nothing variable also receives.
        ''' </summary>
        Public Shared Function ConvertTypeCounter(ByVal source As v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounter, _
                                                    ByRef dest As v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter) As v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter

            If dest Is Nothing Then
                dest = New v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter()
            End If

            With dest
                .CounterType = source.CounterType
                .Count = source.Count
            End With
            Return dest

        End Function


        ''' <summary>
        ''' Copies the size code and its count into the given v4 counter, or into a new one, which a
        ''' ByRef Nothing variable also receives.
        ''' </summary>
        Public Shared Function ConvertSizeCounter(ByVal source As v3.DataObjectV31.Device.UserAuth.Parameter.CSizeCounter, _
                                                    ByRef dest As v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter) As v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter

            If dest Is Nothing Then
                dest = New v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter()
            End If

            With dest
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With
            Return dest

        End Function

    End Class
End Namespace
