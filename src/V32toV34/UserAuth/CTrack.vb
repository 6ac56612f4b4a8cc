' Converts track records from the V32 user-auth data objects into their V34 counterparts, either
' as a freshly built collection or by writing changed entries back into an existing V34
' collection. CreateCollection and MoveCollection both pass each source item through ConvertItem.
' ConvertItem calls ConvertTrackSetting for the settings block, and ConvertTypeCounter or
' ConvertSizeCounter for every counter entry. Each converter fills the destination it is given,
' builds a new one when handed Nothing, and returns that destination. All members are Shared and
' keep no state between calls.
Namespace V32toV34.UserAuth
    ''' <summary>
    '''CTracInfoのクラスです
    ''' </summary>
    Public Class CTrack
        ''' <summary>
        ''' CTrackInfoCollectionの変換を行います
        ''' </summary>
        ''' <param name="sourceList">コピー元データ</param>
        ''' <returns>コピー先データ</returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection(ByVal sourceList As v3.DataObjectV32.Device.UserAuth.CTrackInfoCollection) As v4.DataObjectV34.Device.UserAuth.CTrackInfoCollection
            ' The result keeps the source order one-to-one; a Nothing source item makes
            ' ConvertItem return Nothing, and that Nothing is added as an entry.
            Dim list As New v4.DataObjectV34.Device.UserAuth.CTrackInfoCollection()
            For Each item As v3.DataObjectV32.Device.UserAuth.CTrackInfo In sourceList
                ' Passing Nothing as the destination makes ConvertItem allocate a new V34 object,
                ' so the result shares no instances with any other collection.
                list.Add(ConvertItem(item, Nothing))
            Next
            Return list
        End Function

        ''' <summary>
        ''' CTrackInfoCollectionのコピーを行う
        ''' （追加されている内容を追記）
        ''' </summary>
        ''' <param name="sourceList">コピー元データ</param>
        ''' <param name="destList">コピー先データ</param>
        ''' <param name="intStartIndex">比較開始インデックス</param>
        ''' <returns>追加された数</returns>
        ''' <remarks></remarks>
        Public Shared Function MoveCollection(ByVal sourceList As v3.DataObjectV32.Device.UserAuth.CTrackInfoCollection, _
                                              ByRef destList As v4.DataObjectV34.Device.UserAuth.CTrackInfoCollection, _
                                              ByVal intStartIndex As Integer) As Integer
            ' Only runs when at least one destination entry lies at or after intStartIndex; with
            ' none, nothing is copied and 0 is returned.
            Dim intIndex As Integer
            ' intIndexes grows by one slot per qualifying destination entry, and intNewCnt always
            ' equals its filled length.
            Dim intIndexes() As Integer = Nothing
            Dim intNewCnt As Integer = 0
            ' intCnt counts how many destination entries have been overwritten so far; it is also
            ' the return value.
            Dim intCnt As Integer = 0
            With destList
                If intStartIndex < .Count Then
                    For intIndex = intStartIndex To .Count - 1
                        ' Only destination entries flagged ADD or UPDATE are collected as slots to
                        ' overwrite; every other flag is skipped.
                        Select Case .Item(intIndex).EditFlag
                            Case v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.ADD, v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.UPDATE
                            Case Else
                                Continue For
                        End Select
                        'Stock index
                        ReDim Preserve intIndexes(intNewCnt)
                        ' Example: with intStartIndex 2 and destination flags ADD, none, UPDATE at
                        ' indexes 2 to 4, the slots become {2, 4} and intNewCnt is 2.
                        intIndexes(intNewCnt) = intIndex
                        intNewCnt += 1
                    Next
                    If intNewCnt > 0 Then
                        '追加されている項目比較
                        For Each destItem As v3.DataObjectV32.Device.UserAuth.CTrackInfo In sourceList
                            Select Case destItem.EditFlag
                                ' DELETE also counts here, so a source entry being deleted still
                                ' uses up the next destination slot.
                                Case v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.ADD, _
                                     v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.DELETE, _
                                     v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.UPDATE
                                    ' Stops once every slot is filled, so extra changed source
                                    ' entries are ignored. In the example, source flags UPDATE,
                                    ' none, ADD, DELETE fill slots 2 and 4 and exit before DELETE,
                                    ' returning 2.
                                    If intCnt >= intNewCnt Then Exit For
                                    ' A non-Nothing destination is updated in place, so the return
                                    ' value of ConvertItem can be discarded here.
                                    ConvertItem(destItem, .Item(intIndexes(intCnt)))
                                    intCnt += 1
                            End Select
                        Next
                    End If
                End If
            End With
            Return intCnt
        End Function

        ''' <summary>
        ''' CTrackInfoの変換を行います
        ''' </summary>
        ''' <param name="source">コピー元データ</param>
        ''' <param name="dest">コピー先データ</param>
        ''' <returns>コピー先データ</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As v3.DataObjectV32.Device.UserAuth.CTrackInfo, ByVal dest As v4.DataObjectV34.Device.UserAuth.CTrackInfo) As v4.DataObjectV34.Device.UserAuth.CTrackInfo
            If source Is Nothing Then
                Return Nothing
            End If
            If dest Is Nothing Then
                dest = New v4.DataObjectV34.Device.UserAuth.CTrackInfo()
            End If
            Dim intCnt2 As Integer
            With dest
                ' The settings are always rebuilt as a new object because Nothing is passed, which
                ' replaces any TrackSetting the destination held before.
                .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)
                ' When the source has no counter block, the destination's TrackCounter is left as
                ' it was, so a reused destination keeps its old counters.
                If source.TrackCounter IsNot Nothing Then
                    .TrackCounter = New v4.DataObjectV34.Device.UserAuth.Parameter.CTrackCounter()
                    With .TrackCounter
                        .TrackID = source.TrackCounter.TrackID
                        .TrackType = source.TrackCounter.TrackType
                        intCnt2 = 0
                        ' Each counter list is replaced by a new collection and refilled in index
                        ' order; an empty source list gives an empty collection, because 0 To -1
                        ' runs no iterations.
                        .TotalCounterList = New v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For intCnt2 = 0 To source.TrackCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList(intCnt2), Nothing))
                        Next
                        .CopyCounterList = New v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For intCnt2 = 0 To source.TrackCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList(intCnt2), Nothing))
                        Next
                        .PrintCounterList = New v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For intCnt2 = 0 To source.TrackCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList(intCnt2), Nothing))
                        Next
                        .ScanFaxCounterList = New v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For intCnt2 = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(intCnt2), Nothing))
                        Next
                        ' Size counters use the separate size converter, which copies SizeCode
                        ' rather than CounterType.
                        .TotalSizeCounterList = New v4.DataObjectV34.Device.UserAuth.Parameter.CSizeCounterCollection()
                        For intCnt2 = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(intCnt2), Nothing))
                        Next
                    End With
                End If
                ' The flag goes through the common mapper rather than being assigned directly,
                ' because the V32 and V34 enum types differ.
                .EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear
            End With
            Return dest
        End Function

        ''' <summary>
        ''' CTrackSettingの変換を行います
        ''' </summary>
        ''' <param name="source">コピー元データ</param>
        ''' <param name="dest">コピー先データ</param>
        ''' <returns>コピー先データ</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTrackSetting(ByVal source As v3.DataObjectV32.Device.UserAuth.Parameter.CTrackSetting, _
                                                   ByRef dest As v4.DataObjectV34.Device.UserAuth.Parameter.CTrackSetting) As v4.DataObjectV34.Device.UserAuth.Parameter.CTrackSetting
            ' dest is ByRef, so a newly created object also replaces the caller's variable. source
            ' must not be Nothing, since its members are read without a check.
            If dest Is Nothing Then
                dest = New v4.DataObjectV34.Device.UserAuth.Parameter.CTrackSetting()
            End If
            With dest
                .TrackID = source.TrackID
                .TrackType = source.TrackType
                .TrackName = source.TrackName
                .TrackInfo = source.TrackInfo
                .EnableTrackPassword = source.EnableTrackPassword
                .TrackPassword = source.TrackPassword
                ' The nested blocks are written through the destination's existing sub-objects, so
                ' this relies on dest already holding TotalPrint, BwPrint, ColorPrint, ColorSend
                ' and BoxNumberLimit.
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
                ' Both pairs, IsLimitOn/Limit and LimitOn/LimitValue, are copied as separate
                ' values, with no check that they agree.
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
        ''' CTypeCounterの変換を行います
        ''' </summary>
        ''' <param name="source">コピー元データ</param>
        ''' <param name="dest">コピー先データ</param>
        ''' <returns>コピー先データ</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTypeCounter(ByVal source As v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounter) As v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounter
            ' As with the other converters, a ByRef Nothing destination is replaced with a new
            ' object that the caller also receives.
            If dest Is Nothing Then
                dest = New v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounter()
            End If
            With dest
                .CounterType = source.CounterType
                .Count = source.Count
            End With
            Return dest
        End Function

        ''' <summary>
        ''' CSizeCounterの変換を行います
        ''' </summary>
        ''' <param name="source">コピー元データ</param>
        ''' <param name="dest">コピー先データ</param>
        ''' <returns>コピー先データ</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertSizeCounter(ByVal source As v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As v4.DataObjectV34.Device.UserAuth.Parameter.CSizeCounter) As v4.DataObjectV34.Device.UserAuth.Parameter.CSizeCounter
            ' Copies the size code and its count unchanged, so the two versions must use the same
            ' size code values.
            If dest Is Nothing Then
                dest = New v4.DataObjectV34.Device.UserAuth.Parameter.CSizeCounter()
            End If
            With dest
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With
            Return dest
        End Function

    End Class
End Namespace
