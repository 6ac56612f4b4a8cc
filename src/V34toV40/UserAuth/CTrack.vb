' Converts user-authentication track records from the V34 data model into the V40 model.
' CreateCollection builds a new V40 list from every source entry, while MoveCollection writes
' converted source entries over selected entries of an existing V40 list. Both go through
' ConvertItem, which hands the track settings to ConvertTrackSetting and each counter entry to
' ConvertTypeCounter or ConvertSizeCounter, copying field by field. ConvertItem and all three
' helpers fill a destination passed in by the caller, or create one when given Nothing.
Imports DRADEVIO.bt.psa.v4.DataObjectV34
Imports DataV40 = DRADEVIO.bt.psa.v4.DataObjectV40
Imports DataV34 = DRADEVIO.bt.psa.v4.DataObjectV34
Imports Common = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V34toV40.Common

Namespace V34toV40.UserAuth
    ''' <summary>
    ''' Holds only shared methods and no fields, so calls share no state.
    ''' </summary>
    Public Class CTrack
        ' リスト変換.
        Public Shared Function CreateCollection(ByVal sourceList As DataV34.Device.UserAuth.CTrackInfoCollection) As DataV40.Device.UserAuth.CTrackInfoCollection
            ' The result keeps source order, and an empty source gives an empty list.
            Dim destList As New DataV40.Device.UserAuth.CTrackInfoCollection
            For Each CTrackInfo As DataV34.Device.UserAuth.CTrackInfo In sourceList
                ' Passing Nothing makes ConvertItem create a new object for every entry. A Nothing
                ' entry in sourceList adds Nothing, because ConvertItem returns Nothing for it.
                destList.Add(ConvertItem(CTrackInfo, Nothing))
            Next
            Return destList
        End Function

        ' リスト移動.
        Public Shared Function MoveCollection(ByVal sourceList As DataV34.Device.UserAuth.CTrackInfoCollection, ByRef destList As DataV40.Device.UserAuth.CTrackInfoCollection, ByVal intStartIndex As Integer) As Integer
            ' intRecordNumList collects the destList indexes that may be overwritten.
            ' intRecordCount counts the entries actually written and becomes the result.
            Dim intDestIndex As Integer
            Dim intRecordNumList() As Integer = Nothing
            Dim intRecordNumListCount As Integer = 0
            Dim intRecordCount As Integer = 0

            ' Nothing is copied and 0 is returned unless the start index lies at or before the last
            ' entry of destList, so a start index on the last entry scans that entry only.
            If intStartIndex <= (destList.Count - 1) Then
                For intDestIndex = intStartIndex To destList.Count - 1
                    ' Only MODIFIED or ADDED destination entries become targets. For example,
                    ' flags [ADDED, NOEDIT, MODIFIED] with start index 0 give target indexes {0,
                    ' 2}.
                    Select Case destList(intDestIndex).EditFlag
                        Case DataV40.Device.Common.CEnumDefine.EEditFlag.MODIFIED, DataV40.Device.Common.CEnumDefine.EEditFlag.ADDED
                        Case Else
                            Continue For
                    End Select
                    ' Grows the array by one slot per target and keeps the indexes already stored.
                    ReDim Preserve intRecordNumList(intRecordNumListCount)
                    intRecordNumList(intRecordNumListCount) = intDestIndex
                    intRecordNumListCount += 1
                Next

                If intRecordNumListCount > 0 Then
                    ' Qualifying source records fill the collected entries one by one in list
                    ' order. Those beyond the collected entries are not written.
                    For Each CTrackInfo As DataV34.Device.UserAuth.CTrackInfo In sourceList
                        Select Case CTrackInfo.EditFlag
                            ' Source entries flagged NOEDIT, DELETE or ADDED are moved. A source
                            ' entry with any other flag is skipped and uses up no target slot.
                            Case DataV34.Device.Common.CEnumDefine.EEditFlag.NOEDIT, DataV34.Device.Common.CEnumDefine.EEditFlag.DELETE, DataV34.Device.Common.CEnumDefine.EEditFlag.ADDED
                                ' With 2 target slots and 3 qualifying source entries, the first
                                ' two are written and the loop stops, so the method returns 2.
                                If intRecordCount >= intRecordNumListCount Then Exit For
                                ' The existing destination object is overwritten in place, so the
                                ' returned reference is not needed.
                                ConvertItem(CTrackInfo, destList(intRecordNumList(intRecordCount)))
                                intRecordCount += 1
                        End Select
                    Next
                End If
            End If

            ' Is 0 when the start index is past the end of destList or when no entry is MODIFIED
            ' or ADDED.
            MoveCollection = intRecordCount
        End Function

        ' Track 変換.
        Public Shared Function ConvertItem(ByVal source As DataV34.Device.UserAuth.CTrackInfo, ByVal dest As DataV40.Device.UserAuth.CTrackInfo) As DataV40.Device.UserAuth.CTrackInfo
            ' A Nothing source returns Nothing even when a destination was supplied, and that
            ' destination is left untouched.
            If source Is Nothing Then Return Nothing
            If dest Is Nothing Then dest = New DataV40.Device.UserAuth.CTrackInfo
            Dim intCnt As Integer
            With dest
                ' Passing Nothing means TrackSetting always gets a new object, and any setting
                ' already on dest is replaced. source.TrackSetting must be set, because
                ' ConvertTrackSetting reads its members.
                .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)
                ' When the source has no counter, dest keeps whatever TrackCounter it already had.
                If source.TrackCounter IsNot Nothing Then
                    ' A new counter object replaces the old one, and each of its lists is rebuilt
                    ' in source order. All five source lists must exist, because each one's Count
                    ' is read.
                    .TrackCounter = New DataV40.Device.UserAuth.Parameter.CTrackCounter
                    With .TrackCounter
                        .TrackID = source.TrackCounter.TrackID
                        .TrackType = source.TrackCounter.TrackType
                        intCnt = 0
                        .TotalCounterList = New DataV40.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intCnt = 0 To source.TrackCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList(intCnt), Nothing))
                        Next
                        .CopyCounterList = New DataV40.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intCnt = 0 To source.TrackCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList(intCnt), Nothing))
                        Next
                        .PrintCounterList = New DataV40.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intCnt = 0 To source.TrackCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList(intCnt), Nothing))
                        Next
                        .ScanFaxCounterList = New DataV40.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intCnt = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(intCnt), Nothing))
                        Next
                        .TotalSizeCounterList = New DataV40.Device.UserAuth.Parameter.CSizeCounterCollection
                        For intCnt = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(intCnt), Nothing))
                        Next
                    End With
                End If
                ' The edit flag is mapped through GetEditFlag instead of being assigned, because
                ' the V34 and V40 enums are separate types.
                .EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear
            End With
            Return dest
        End Function

        ' Track 設定 変換.
        Public Shared Function ConvertTrackSetting(ByVal source As DataV34.Device.UserAuth.Parameter.CTrackSetting, ByRef dest As DataV40.Device.UserAuth.Parameter.CTrackSetting) As DataV40.Device.UserAuth.Parameter.CTrackSetting
            ' Because dest is ByRef, an object created here is also written back to the caller's
            ' variable.
            If dest Is Nothing Then dest = New DataV40.Device.UserAuth.Parameter.CTrackSetting
            With dest
                .TrackID = source.TrackID
                .TrackType = source.TrackType
                .TrackName = source.TrackName
                .TrackInfo = source.TrackInfo
                .EnableTrackPassword = source.EnableTrackPassword
                .TrackPassword = source.TrackPassword
                ' The nested objects such as TotalPrint are filled in place, not created, so a V40
                ' setting must already supply them.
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
                ' Only the send switch is carried over for colour sending.
                With .ColorSend
                    .IsSend = source.ColorSend.IsSend
                End With
                ' Both the IsLimitOn/Limit pair and the LimitOn/LimitValue pair are copied.
                With .BoxNumberLimit
                    .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                    .Limit = source.BoxNumberLimit.Limit
                    .LimitOn = source.BoxNumberLimit.LimitOn
                    .LimitValue = source.BoxNumberLimit.LimitValue
                End With
            End With
            Return dest
        End Function

        ' Type Coutner変換.
        Public Shared Function ConvertTypeCounter(ByVal source As DataV34.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As DataV40.Device.UserAuth.Parameter.CTypeCounter) As DataV40.Device.UserAuth.Parameter.CTypeCounter
            ' Counter type and count are copied unchanged. The ByRef dest gets any newly created
            ' object.
            If dest Is Nothing Then dest = New DataV40.Device.UserAuth.Parameter.CTypeCounter
            With dest
                .CounterType = source.CounterType
                .Count = source.Count
            End With
            Return dest
        End Function

        ' Size Coutner変換.
        Public Shared Function ConvertSizeCounter(ByVal source As DataV34.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As DataV40.Device.UserAuth.Parameter.CSizeCounter) As DataV40.Device.UserAuth.Parameter.CSizeCounter
            ' Size code and count are copied unchanged. The ByRef dest gets any newly created
            ' object.
            If dest Is Nothing Then dest = New DataV40.Device.UserAuth.Parameter.CSizeCounter
            With dest
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With
            Return dest
        End Function
    End Class
End Namespace
