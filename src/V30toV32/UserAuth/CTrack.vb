' Converts track data (track settings and usage counters) from the V30 data objects into the V32
' data objects. CreateCollection builds a new V32 collection, while MoveCollection writes
' converted items into chosen entries of an existing V32 collection; both pass each item through
' ConvertItem. ConvertItem builds the setting through ConvertTrackSetting, rebuilds every counter
' list through ConvertTypeCounter and ConvertSizeCounter, and maps the edit flag through
' CCommon.GetEditFlag. All methods are Shared and keep no state between calls; each converter
' fills the dest it is given or creates one when dest is Nothing.
#Region "Imports Statements"
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common
#End Region

Namespace V30toV32.UserAuth
    ''' <summary>
    '''  トラック
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CTrack

#Region "CreateCollection"
        ''' <summary>
        '''  DataObjectV30.Device.UserAuth.CTrackInfoCollectionからDataObjectV32.Device.UserAuth.CTrackInfoCollectionへのコンバート機能を実装します
        ''' </summary>
        ''' <param name="sourceList">元DataObjectV30.Device.UserAuth.CTrackInfoCollection</param>
        ''' <returns>先DataObjectV32.Device.UserAuth.CTrackInfoCollection</returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection(ByVal sourceList As bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfoCollection) As bt.psa.v3.DataObjectV32.Device.UserAuth.CTrackInfoCollection

            ' A new collection is made on every call, so an empty sourceList gives an empty V32
            ' collection.
            Dim destList As New bt.psa.v3.DataObjectV32.Device.UserAuth.CTrackInfoCollection

            For Each sourceItem As bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfo In sourceList
                ' Passing Nothing as dest makes ConvertItem create a new V32 item for each source
                ' item. A Nothing source item comes back as Nothing and is still added, so the
                ' result has as many entries as sourceList, in the same order.
                destList.Add(ConvertItem(sourceItem, Nothing))
            Next

            Return destList
        End Function

        ''' <summary>
        ''' 既にインスタンスが生成されているObjectBのコレクション内に、ObjectAのコレクションの内容をコピーします
        ''' </summary>
        ''' <param name="sourceList">コピー元</param>
        ''' <param name="destList">コピー先</param>
        ''' <returns>コピーした件数</returns>
        ''' <remarks></remarks>
        Public Shared Function MoveCollection(ByVal sourceList As bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfoCollection, ByRef destList As bt.psa.v3.DataObjectV32.Device.UserAuth.CTrackInfoCollection, ByVal intStartIndex As Integer) As Integer


            '二重ループを避けるため、コピー先のインデックスを一旦保持
            Dim tblIndex() As Integer = Nothing
            ' arrLength is both the number of slots collected so far and the next free position in
            ' tblIndex. intCnt counts the items written and becomes the return value.
            Dim arrLength As Integer = 0
            Dim intCnt As Integer = 0

            ' This runs only when at least one dest entry lies at or after intStartIndex. If
            ' intStartIndex is Count or more, nothing is copied and 0 is returned.
            If intStartIndex <= destList.Count - 1 Then

                ' First pass: record the indices of dest entries whose EditFlag is NoChange or
                ' Delete. Entries with any other flag, such as Add or Update, are never
                ' overwritten.
                For i As Integer = intStartIndex To destList.Count - 1

                    With destList.Item(i)
                        Select Case .EditFlag
                            Case bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.NoChange,
                                 bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Delete
                            Case Else
                                Continue For
                        End Select

                    End With

                    ' The array grows by one for each match, and Preserve keeps the indices
                    ' already stored. When nothing matches, tblIndex stays Nothing, which is why
                    ' the copy loop below is guarded by arrLength > 0.
                    ReDim Preserve tblIndex(arrLength)
                    tblIndex(arrLength) = i

                    arrLength += 1
                Next

                'コピー元データ数分、ループ
                If arrLength > 0 Then
                    For Each sourceItem As bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfo In sourceList

                        ' Only source items flagged Add, NoChange or Update are copied. Items with
                        ' any other flag are skipped without using up a slot, so the next accepted
                        ' item still takes the same slot.
                        Select Case sourceItem.EditFlag
                            Case bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Add, _
                                 bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.NoChange, _
                                 bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Update
                            Case Else
                                Continue For
                        End Select

                        ' Each accepted source item overwrites the next collected slot in order.
                        ' Once all collected slots are used, the remaining source items are
                        ' not copied. Example: dest flags Add, NoChange,
                        ' Update, Delete with intStartIndex 0 give slots {1, 3}. Sources Add,
                        ' Delete, Update then write into dest 1 and dest 3, and the function
                        ' returns 2.
                        If intCnt >= arrLength Then
                            Exit For
                        End If
                        ' ConvertItem fills the existing dest object in place, so its return value
                        ' is not needed. The dest entry's EditFlag is replaced by the mapped
                        ' source flag; for example, a slot that was Delete takes the flag of the
                        ' source item copied into it.
                        ConvertItem(sourceItem, destList.Item(tblIndex(intCnt)))
                        intCnt += 1

                    Next
                End If

            End If

            ' The result never exceeds the number of collected slots or the number of accepted
            ' source items.
            Dim ret As Integer = intCnt

            Return ret
        End Function

        ''' <summary>
        ''' DataV30.Device.UserAuth.CTrackInfo->DataV32.Device.UserAuth.CTrackInfo
        ''' </summary>
        ''' <remarks>トラック一件を編集したい場合</remarks>
        Public Shared Function ConvertItem(ByVal source As bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfo, ByVal dest As bt.psa.v3.DataObjectV32.Device.UserAuth.CTrackInfo) As bt.psa.v3.DataObjectV32.Device.UserAuth.CTrackInfo

            ' A Nothing source returns Nothing and leaves any given dest untouched.
            If source Is Nothing Then
                Return Nothing
            End If

            If dest Is Nothing Then
                dest = New bt.psa.v3.DataObjectV32.Device.UserAuth.CTrackInfo
            End If

            With dest
                ' Nothing is passed here, so TrackSetting is always replaced by a newly created
                ' V32 setting rather than filled into the one dest already holds.
                .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)

                ' When the source has no TrackCounter, dest.TrackCounter is not assigned. A reused
                ' dest from MoveCollection therefore keeps its earlier counters in that case.
                If Not (source.TrackCounter Is Nothing) Then
                    .TrackCounter = New bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTrackCounter
                    With .TrackCounter
                        .TrackID = source.TrackCounter.TrackID
                        .TrackType = source.TrackCounter.TrackType
                        Dim i As Integer = 0

                        ' Each counter list is created anew and then filled, so the dest lists
                        ' match the source lists in count and order. An empty source list gives an
                        ' empty dest list, never the old contents.
                        .TotalCounterList = New bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.TrackCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList(i), Nothing))
                        Next

                        .CopyCounterList = New bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.TrackCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList(i), Nothing))
                        Next

                        .PrintCounterList = New bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.TrackCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList(i), Nothing))
                        Next

                        .ScanFaxCounterList = New bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(i), Nothing))
                        Next

                        .TotalSizeCounterList = New bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounterCollection
                        For i = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(i), Nothing))
                        Next

                    End With
                End If

                '共通変換
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)
                ' This flag is copied as is, with no mapping, unlike EditFlag.
                .IsExecuteCounterClear = source.IsExecuteCounterClear

            End With

            Return dest
        End Function


        ''' <summary>
        ''' DataV30.Device.UserAuth.Parameter.CTrackSetting->DataV32.Device.UserAuth.Parameter.CTrackSetting
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTrackSetting(ByVal source As bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTrackSetting, ByRef dest As bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTrackSetting) As bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTrackSetting

            ' Because dest is ByRef, a caller that passes a variable holding Nothing gets the new
            ' object back in that variable as well as in the return value.
            If dest Is Nothing Then
                dest = New bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTrackSetting
            End If

            With dest
                ' The scalar fields, including the password, are copied one to one without
                ' conversion.
                .TrackID = source.TrackID
                .TrackType = source.TrackType
                .TrackName = source.TrackName
                .TrackInfo = source.TrackInfo
                .EnableTrackPassword = source.EnableTrackPassword
                .TrackPassword = source.TrackPassword

                'トータル印刷枚数制限
                With .TotalPrint
                    ' TotalPrint carries only Limit and IsLimitOn; the monochrome and color blocks
                    ' below also carry IsPrint.
                    .Limit = source.TotalPrint.Limit
                    .IsLimitOn = source.TotalPrint.IsLimitOn
                End With

                'モノクロ印刷枚数制限
                With .BwPrint
                    .IsLimitOn = source.BwPrint.IsLimitOn
                    .IsPrint = source.BwPrint.IsPrint
                    .Limit = source.BwPrint.Limit
                End With

                'カラー印刷枚数制限
                With .ColorPrint
                    .IsLimitOn = source.ColorPrint.IsLimitOn
                    .IsPrint = source.ColorPrint.IsPrint
                    .Limit = source.ColorPrint.Limit
                End With

                'カラー送信
                With .ColorSend
                    ' Color send has only the IsSend flag to carry over.
                    .IsSend = source.ColorSend.IsSend
                End With

                'ボックス数制限
                With .BoxNumberLimit
                    ' Box limits have two pairs of members, IsLimitOn/Limit and
                    ' LimitOn/LimitValue, and all four are copied unchanged.
                    .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                    .Limit = source.BoxNumberLimit.Limit
                    .LimitOn = source.BoxNumberLimit.LimitOn
                    .LimitValue = source.BoxNumberLimit.LimitValue
                End With
            End With


            Return dest
        End Function


        ''' <summary>
        ''' DataV30.Device.UserAuth.Parameter.CTypeCounter->DataV32.Device.UserAuth.Parameter.CTypeCounter
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTypeCounter(ByVal source As bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter) As bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter

            ' ConvertItem always passes Nothing, so during item conversion every counter becomes a
            ' fresh V32 object.
            If dest Is Nothing Then
                dest = New bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter
            End If

            With dest
                ' Counter type and count are copied unchanged.
                .CounterType = source.CounterType
                .Count = source.Count
            End With


            Return dest
        End Function

        ''' <summary>
        ''' DataV30.Device.UserAuth.Parameter.CSizeCounter->DataV32.Device.UserAuth.Parameter.CSizeCounter
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertSizeCounter(ByVal source As bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter) As bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter

            ' This uses the same pattern as ConvertTypeCounter: dest is ByRef, and a new object is
            ' created when dest is Nothing.
            If dest Is Nothing Then
                dest = New bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter
            End If

            With dest
                ' Size code and count are copied unchanged.
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With


            Return dest
        End Function


#End Region

    End Class
End Namespace
