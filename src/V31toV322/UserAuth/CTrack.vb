' Converts user-authentication track records from the v3 data objects into the v4 ones, either
' building a new collection or overwriting chosen entries of an existing one. CreateCollection and
' MoveCollection both send each record through ConvertItem. ConvertItem builds the track setting
' with ConvertTrackSetting and rebuilds every counter list with ConvertTypeCounter and
' ConvertSizeCounter. MoveCollection pairs the two lists by position: the n-th source record
' flagged NON, ADD or MOD overwrites the n-th destination entry, at or after the start index,
' flagged MOD or ADD. Every method is Shared and keeps no state between calls.
Namespace V31toV322.UserAuth
    Public Class CTrack

        ''' <summary>
        ''' トラック設定一覧作成
        ''' </summary>
        ''' <param name="sourceList">コピー元トラック設定一覧</param>
        ''' <returns>トラック設定一覧</returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection(ByVal sourceList As v3.DataObjectV31.Device.UserAuth.CTrackInfoCollection) As v4.DataObjectV322.Device.UserAuth.CTrackInfoCollection
            ' Each source item is converted into a fresh destination object, so the result holds
            ' one entry per source item, in the same order; a Nothing item adds a Nothing entry,
            ' because ConvertItem returns Nothing for it.
            Dim list As New v4.DataObjectV322.Device.UserAuth.CTrackInfoCollection
            For Each item As v3.DataObjectV31.Device.UserAuth.CTrackInfo In sourceList
                list.Add(ConvertItem(item, Nothing))
            Next item

            Return list
        End Function

        ''' <summary>
        ''' トラック設定一覧コピー
        ''' </summary>
        ''' <param name="sourceList">コピー元トラック設定一覧</param>
        ''' <param name="destList">コピー先トラック設定一覧</param>
        ''' <param name="intStartIndex">コピー先コピー開始インデックス</param>
        ''' <returns>コピーされた行数</returns>
        ''' <remarks></remarks>
        Public Shared Function MoveCollection(ByVal sourceList As v3.DataObjectV31.Device.UserAuth.CTrackInfoCollection _
            , ByRef destList As v4.DataObjectV322.Device.UserAuth.CTrackInfoCollection _
            , ByVal intStartIndex As Integer) As Integer

            Dim i As Integer
            Dim arrList() As Integer = Nothing
            Dim count As Integer = 0
            Dim destCount As Integer = 0

            With destList
                ' A start index at or past the end writes nothing and returns 0.
                If intStartIndex >= .Count Then Return destCount
                ' Collects into arrList, in ascending order, the indexes of destination entries
                ' flagged MOD or ADD; ReDim Preserve grows the array by one for each hit. Example:
                ' start 1 with flags NON, MOD, other, ADD, MOD at 0..4 gives arrList {1,3,4} and
                ' count 3.
                For i = intStartIndex To .Count - 1
                    Select Case .Item(i).EditFlag
                        Case v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.MOD, v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.ADD  'EditFlag判断
                        Case Else
                            Continue For
                    End Select
                    ReDim Preserve arrList(count)
                    arrList(count) = i
                    count = count + 1
                Next
                ' With no eligible destination slot, sourceList is never read and 0 is returned.
                If count <= 0 Then GoTo label_End
                ' Source records with any other flag are skipped and use no slot, so the source
                ' and destination positions need not line up.
                For Each item As v3.DataObjectV31.Device.UserAuth.CTrackInfo In sourceList
                    Select Case item.EditFlag
                        Case v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.NON _
                            , v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.ADD _
                            , v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.MOD  'EditFlag判断
                            ' Such records beyond the indexes collected into arrList are not written.
                            If destCount >= count Then Exit For
                            ' Passing the existing entry makes ConvertItem update that object in
                            ' place; its return value is not needed. Continuing the example, five
                            ' eligible source records fill slots 1, 3 and 4, and the loop then
                            ' exits.
                            ConvertItem(item, .Item(arrList(destCount)))
                            destCount = destCount + 1
                    End Select
                Next item
            End With
label_End:
            ' Returns how many destination entries were overwritten, never more than the number of
            ' eligible slots.
            Return destCount
        End Function

        ''' <summary>
        ''' 各項目個別コピー
        ''' </summary>
        ''' <param name="source">コピー元パラメータ</param>
        ''' <param name="dest">コピー先パラメータ</param>
        ''' <returns>コピー先パラメータ</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As v3.DataObjectV31.Device.UserAuth.CTrackInfo _
    , ByVal dest As v4.DataObjectV322.Device.UserAuth.CTrackInfo) As v4.DataObjectV322.Device.UserAuth.CTrackInfo

            ' A Nothing source returns Nothing before any destination object is created.
            If source Is Nothing Then Return Nothing
            ' An existing dest is overwritten field by field; when the source has no TrackCounter,
            ' the TrackCounter that dest already holds is left unchanged.
            If dest Is Nothing Then dest = New v4.DataObjectV322.Device.UserAuth.CTrackInfo

            With dest
                'トラック設定
                .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)
                If source.TrackCounter IsNot Nothing Then
                    ' A new counter object and new lists are built every time, so earlier counts
                    ' in dest are replaced, not merged; the index loops keep the source order.
                    .TrackCounter = New v4.DataObjectV322.Device.UserAuth.Parameter.CTrackCounter
                    With .TrackCounter
                        .TrackID = source.TrackCounter.TrackID
                        .TrackType = source.TrackCounter.TrackType

                        Dim index As Integer = 0

                        'トータルカウンタリスト
                        .TotalCounterList = New v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection
                        For index = 0 To source.TrackCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList(index), Nothing))
                        Next
                        'コピーカウンタリスト
                        .CopyCounterList = New v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection
                        For index = 0 To source.TrackCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList(index), Nothing))
                        Next
                        'プリントカウンタリスト
                        .PrintCounterList = New v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection
                        For index = 0 To source.TrackCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList(index), Nothing))
                        Next
                        'スキャン/ファクスカウンタリスト
                        .ScanFaxCounterList = New v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection
                        For index = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(index), Nothing))
                        Next
                        'サイズカウンタリスト
                        .TotalSizeCounterList = New v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounterCollection
                        For index = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(index), Nothing))
                        Next
                    End With
                End If
                ' The v3 and v4 edit-flag enums are different types, so the value is mapped
                ' through the shared helper.
                .EditFlag = v4.DataConvertV401.UnityToUnity.V31toV322.Common.CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear
            End With

            Return dest
        End Function

        ''' <summary>
        ''' トラック設定コピー
        ''' </summary>
        ''' <param name="source">コピー元パラメータ</param>
        ''' <param name="dest">コピー先パラメータ</param>
        ''' <returns>コピー先パラメータ</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTrackSetting(ByVal source As v3.DataObjectV31.Device.UserAuth.Parameter.CTrackSetting _
    , ByRef dest As v4.DataObjectV322.Device.UserAuth.Parameter.CTrackSetting) As v4.DataObjectV322.Device.UserAuth.Parameter.CTrackSetting

            ' dest is ByRef, so a caller passing a Nothing variable gets the new object back in
            ' it; source must not be Nothing, since its members are read with no check.
            If dest Is Nothing Then dest = New v4.DataObjectV322.Device.UserAuth.Parameter.CTrackSetting

            With dest
                'トラック基本情報
                .TrackID = source.TrackID
                .TrackType = source.TrackType
                .TrackName = source.TrackName
                .TrackInfo = source.TrackInfo
                .EnableTrackPassword = source.EnableTrackPassword
                .TrackPassword = source.TrackPassword

                'トータルプリント
                With .TotalPrint
                    ' Values are written into the TotalPrint object that dest already holds, and
                    ' the same holds for each grouped block below; none of these sub-objects is
                    ' created here.
                    .Limit = source.TotalPrint.Limit
                    .IsLimitOn = source.TotalPrint.IsLimitOn
                End With

                'モノクロプリント
                With .BwPrint
                    .IsLimitOn = source.BwPrint.IsLimitOn
                    .IsPrint = source.BwPrint.IsPrint
                    .Limit = source.BwPrint.Limit
                End With

                'カラープリント
                With .ColorPrint
                    .IsLimitOn = source.ColorPrint.IsLimitOn
                    .IsPrint = source.ColorPrint.IsPrint
                    .Limit = source.ColorPrint.Limit
                End With

                'カラー送信
                With .ColorSend
                    ' Only the IsSend flag exists to copy for colour sending.
                    .IsSend = source.ColorSend.IsSend
                End With

                'ボックス数制限
                With .BoxNumberLimit
                    ' Both pairs, IsLimitOn with Limit and LimitOn with LimitValue, are copied, so
                    ' the destination matches the source whichever pair the v4 side reads.
                    .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                    .Limit = source.BoxNumberLimit.Limit
                    .LimitOn = source.BoxNumberLimit.LimitOn
                    .LimitValue = source.BoxNumberLimit.LimitValue
                End With

            End With

            Return dest
        End Function

        ''' <summary>
        '''タイプカウンタコピー
        ''' </summary>
        ''' <param name="source">コピー元パラメータ</param>
        ''' <param name="dest">コピー先パラメータ</param>
        ''' <returns>コピー先パラメータ</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTypeCounter(ByVal source As v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounter _
            , ByRef dest As v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter) As v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter

            ' As in ConvertTrackSetting, a Nothing ByRef dest is replaced by a new object that the
            ' caller also sees; the counter type and count are copied unchanged.
            If dest Is Nothing Then dest = New v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter

            With dest
                .CounterType = source.CounterType
                .Count = source.Count
            End With

            Return dest
        End Function

        ''' <summary>
        '''サイズカウンタコピー
        ''' </summary>
        ''' <param name="source">コピー元パラメータ</param>
        ''' <param name="dest">コピー先パラメータ</param>
        ''' <returns>コピー先パラメータ</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertSizeCounter(ByVal source As v3.DataObjectV31.Device.UserAuth.Parameter.CSizeCounter _
    , ByRef dest As v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter) As v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter
            ' Same pattern for size counters: the size code and count are copied as they are into
            ' a new or existing object.
            If dest Is Nothing Then dest = New v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter
            With dest
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With
            Return dest
        End Function
    End Class
End Namespace
