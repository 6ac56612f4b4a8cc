' Converts user-auth track data from the V322 object model into the V34 model by copying it field
' by field. CreateCollection builds a new V34 collection from every source item. MoveCollection
' instead overwrites existing destination items flagged Add or Edit, pairing them in order with
' source items flagged Add, Edit or Delete. Both go through ConvertItem, which hands settings to
' ConvertTrackSetting and each counter entry to ConvertTypeCounter or ConvertSizeCounter. All
' members are Shared and keep no state between calls.
Option Strict On

Imports V322 = DRADEVIO.bt.psa.v4.DataObjectV322
Imports V34 = DRADEVIO.bt.psa.v4.DataObjectV34
Imports Common = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV34.Common
Imports V322enum = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine
Imports V34enum = DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine

Namespace V322toV34.UserAuth
    Public Class CTrack

        ''' <summary>
        ''' CTrackInfoオブジェクトのコレクションコピー
        ''' </summary>
        ''' <param name="sourceList">変換元コレクション</param>
        ''' <returns>コピー済みコレクション</returns>
        Public Overloads Shared Function CreateCollection(ByVal sourceList As V322.Device.UserAuth.CTrackInfoCollection) _
                                                            As V34.Device.UserAuth.CTrackInfoCollection
            ' Each item is passed with Nothing as dest, so ConvertItem builds a fresh V34 object
            ' for it, and the result has the same count and order as sourceList; an empty source
            ' gives an empty collection.
            Dim targetList As New V34.Device.UserAuth.CTrackInfoCollection
            For Each sourceItem As V322.Device.UserAuth.CTrackInfo In sourceList
                targetList.Add(ConvertItem(sourceItem, Nothing))
            Next
            Return targetList
        End Function

        ''' <summary>
        ''' 指定されたインデックス位置以降のオブジェクトをコピー
        ''' </summary>
        ''' <param name="sourceList">変換元コレクション</param>
        ''' <param name="destList">変換先コレクション</param>
        ''' <param name="intStartIndex">編集位置</param>
        ''' <returns>コピー完了したオブジェクト数</returns>
        Public Overloads Shared Function MoveCollection(ByVal sourceList As V322.Device.UserAuth.CTrackInfoCollection, _
                                                        ByRef destList As V34.Device.UserAuth.CTrackInfoCollection, _
                                                        ByVal intStartIndex As Integer) As Integer
            ' destIndex collects the destination positions to overwrite, cnt is how many were
            ' found, and destCount is how many have been written so far, which is also the return
            ' value.
            Dim index As Integer
            Dim destIndex() As Integer = Nothing
            Dim cnt As Integer
            Dim destCount As Integer
            With destList
                Dim startIndex As Integer = intStartIndex
                ' Returns 0 whenever intStartIndex is not below .Count, so a start past the last
                ' element copies nothing.
                If intStartIndex >= .Count Then Return destCount '範囲外ならば0

                '変換先コレクションの転送先インデックスを記録
                cnt = 0

                ' Only destination items flagged Add or Edit are recorded. Example: destination
                ' flags [None, Add, Delete, Edit] with intStartIndex 1 record positions {1, 3}, so
                ' cnt is 2.
                For index = startIndex To .Count - 1
                    Select Case .Item(index).EditFlag
                        Case V34enum.EEditFlag.Add, V34enum.EEditFlag.Edit
                        Case Else
                            Continue For
                    End Select
                    ' 配列拡張
                    ReDim Preserve destIndex(cnt)
                    destIndex(cnt) = index
                    cnt += 1
                Next index

                If cnt > 0 Then '新規追加または編集された要素があれば
                    ' 変換元コレクションの要素を取得してコピー
                    '変換元がAdd、Edit、Deleteであれば
                    For Each sourceItem As V322.Device.UserAuth.CTrackInfo In sourceList
                        ' The n-th source item flagged Add, Edit or Delete fills the n-th recorded
                        ' destination position, and source items with other flags are skipped
                        ' without using up a slot. Continuing the example, source flags [Add,
                        ' None, Delete, Edit] send item 0 to position 1, item 2 to position 3, and
                        ' then stop at item 3.
                        Select Case sourceItem.EditFlag
                            Case V322enum.EEditFlag.Add, V322enum.EEditFlag.Edit, V322enum.EEditFlag.Delete
                                ' Stops once every recorded destination position has been filled,
                                ' so destCount never exceeds cnt.
                                If destCount >= cnt Then Exit For
                                ' The existing destination object is changed in place, so the
                                ' collection keeps the same instances and the returned reference
                                ' can be ignored.
                                ConvertItem(sourceItem, .Item(destIndex(destCount)))
                                destCount += 1
                            Case Else
                        End Select
                    Next
                End If
            End With
            ' With the example above this returns 2. It is 0 when no destination item from
            ' intStartIndex onward is flagged Add or Edit.
            Return destCount
        End Function

        ''' <summary>
        ''' CTrackInfoオブジェクトの変換
        ''' </summary>
        ''' <param name="source">変換元オブジェクト</param>
        ''' <param name="dest">変換先オブジェクト</param>
        ''' <returns>変換先オブジェクト</returns>
        Public Overloads Shared Function ConvertItem(ByVal source As V322.Device.UserAuth.CTrackInfo, _
                                                     ByVal dest As V34.Device.UserAuth.CTrackInfo) As V34.Device.UserAuth.CTrackInfo
            ' A Nothing source returns Nothing and leaves any given dest untouched.
            If source Is Nothing Then Return Nothing
            ' With no dest a new object is created; otherwise the caller's object is overwritten
            ' and also returned.
            If dest Is Nothing Then dest = New V34.Device.UserAuth.CTrackInfo
            Dim cnt1 As Integer
            With dest
                ' Passing Nothing always builds a new setting object, so any setting already on
                ' dest is replaced rather than updated.
                .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)
                ' If the source has no counter, dest keeps whatever TrackCounter it already had.
                ' For example, in MoveCollection an existing item keeps its old counter.
                If Not source.TrackCounter Is Nothing Then
                    .TrackCounter = New V34.Device.UserAuth.Parameter.CTrackCounter
                    With .TrackCounter
                        .TrackID = source.TrackCounter.TrackID
                        .TrackType = source.TrackCounter.TrackType

                        cnt1 = 0
                        ' Each of the five lists is rebuilt from scratch, so its count always
                        ' matches the source list. Each source list must be non-Nothing because
                        ' its Count is read.
                        .TotalCounterList = New V34.Device.UserAuth.Parameter.CTypeCounterCollection
                        For cnt1 = 0 To source.TrackCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList.Item(cnt1), Nothing))
                        Next cnt1

                        .CopyCounterList = New V34.Device.UserAuth.Parameter.CTypeCounterCollection
                        For cnt1 = 0 To source.TrackCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList.Item(cnt1), Nothing))
                        Next cnt1

                        .PrintCounterList = New V34.Device.UserAuth.Parameter.CTypeCounterCollection
                        For cnt1 = 0 To source.TrackCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList.Item(cnt1), Nothing))
                        Next cnt1

                        .ScanFaxCounterList = New V34.Device.UserAuth.Parameter.CTypeCounterCollection
                        For cnt1 = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList.Item(cnt1), Nothing))
                        Next cnt1

                        .TotalSizeCounterList = New V34.Device.UserAuth.Parameter.CSizeCounterCollection
                        For cnt1 = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList.Item(cnt1), Nothing))
                        Next cnt1

                    End With
                End If
                ' The two models use different enum types, so the flag is mapped through
                ' GetEditFlag instead of being assigned directly.
                .EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear
            End With
            Return dest
        End Function

        ''' <summary>
        ''' CTrackSettingオブジェクトの変換
        ''' </summary>
        ''' <param name="source">変換元オブジェクト</param>
        ''' <param name="dest">変換先オブジェクト</param>
        ''' <returns>変換先オブジェクト</returns>
        Public Overloads Shared Function ConvertTrackSetting(ByVal source As V322.Device.UserAuth.Parameter.CTrackSetting, _
                                                        ByRef dest As V34.Device.UserAuth.Parameter.CTrackSetting) As V34.Device.UserAuth.Parameter.CTrackSetting
            ' Unlike ConvertItem there is no Nothing check on source; every field is read directly
            ' from it.
            If dest Is Nothing Then dest = New V34.Device.UserAuth.Parameter.CTrackSetting
            With dest
                .TrackID = source.TrackID
                .TrackType = source.TrackType
                .TrackName = source.TrackName
                .TrackInfo = source.TrackInfo
                .EnableTrackPassword = source.EnableTrackPassword
                .TrackPassword = source.TrackPassword
                'Init totalprint
                With .TotalPrint
                    .Limit = source.TotalPrint.Limit
                    .IsLimitOn = source.TotalPrint.IsLimitOn
                End With
                'Init bwprint
                With .BwPrint
                    .IsLimitOn = source.BwPrint.IsLimitOn
                    .IsPrint = source.BwPrint.IsPrint
                    .Limit = source.BwPrint.Limit
                End With
                'Init colorprint
                With .ColorPrint
                    .IsLimitOn = source.ColorPrint.IsLimitOn
                    .IsPrint = source.ColorPrint.IsPrint
                    .Limit = source.ColorPrint.Limit
                End With
                'Init colorsend
                With .ColorSend
                    ' Only the send permission is carried over for color sending.
                    .IsSend = source.ColorSend.IsSend
                End With

                'Init BoxNumberLimit
                With .BoxNumberLimit
                    ' Both the IsLimitOn/Limit pair and the LimitOn/LimitValue pair are copied as
                    ' they are, with no mapping between them.
                    .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                    .Limit = source.BoxNumberLimit.Limit
                    .LimitOn = source.BoxNumberLimit.LimitOn
                    .LimitValue = source.BoxNumberLimit.LimitValue
                End With

            End With
            Return dest
        End Function

        ''' <summary>
        ''' CTypeCounterオブジェクトの変換
        ''' </summary>
        ''' <param name="source">変換元オブジェクト</param>
        ''' <param name="dest">変換先オブジェクト</param>
        ''' <returns>変換先オブジェクト</returns>
        Public Overloads Shared Function ConvertTypeCounter(ByVal source As V322.Device.UserAuth.Parameter.CTypeCounter, _
                                                        ByRef dest As V34.Device.UserAuth.Parameter.CTypeCounter) As V34.Device.UserAuth.Parameter.CTypeCounter
            ' A plain copy of the counter type and count. dest is ByRef, so a variable passed in
            ' as Nothing receives the new object.
            If dest Is Nothing Then dest = New V34.Device.UserAuth.Parameter.CTypeCounter
            With dest
                .CounterType = source.CounterType
                .Count = source.Count
            End With
            Return dest
        End Function

        ''' <summary>
        ''' CSizeCounterオブジェクトの変換
        ''' </summary>
        ''' <param name="source">変換元オブジェクト</param>
        ''' <param name="dest">変換先オブジェクト</param>
        ''' <returns>変換先オブジェクト</returns>
        Public Overloads Shared Function ConvertSizeCounter(ByVal source As V322.Device.UserAuth.Parameter.CSizeCounter, _
                                                        ByRef dest As V34.Device.UserAuth.Parameter.CSizeCounter) As V34.Device.UserAuth.Parameter.CSizeCounter
            ' Same pattern as ConvertTypeCounter, copying the size code in place of the counter
            ' type.
            If dest Is Nothing Then dest = New V34.Device.UserAuth.Parameter.CSizeCounter
            With dest
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With
            Return dest
        End Function

    End Class

End Namespace
