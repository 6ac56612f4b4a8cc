' Converts user tracking records from the V31 data objects to the V34 data objects.
' CreateCollection builds a new V34 list with one converted item per source item. MoveCollection
' instead writes changed source records into existing V34 items flagged Add or ReUseAdd. Both go
' through ConvertItem, which copies the track setting via ConvertTrackSetting, rebuilds each
' counter list via ConvertTypeCounter and ConvertSizeCounter, and maps the edit flag. Every method
' is shared, and no state is kept between calls.
Namespace V31toV34.UserAuth
Public Class CTrack

#Region " Public Shared Methods "
    ''' <summary>
    ''' User情報リストを変換する
    ''' </summary>
    ''' <param name="sourceList">変換元</param>
    ''' <returns>変換後</returns>
    ''' <remarks>V31 -> V34</remarks>
    Public Overloads Shared Function CreateCollection( _
            ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CTrackInfoCollection  _
        ) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CTrackInfoCollection

        ' Items are added in source order, so item n of the result comes from item n of
        ' sourceList, and an empty source gives an empty list. Passing Nothing as dest makes
        ' ConvertItem create a fresh V34 item each time. A Nothing source item yields Nothing,
        ' which is still passed to Add.
        Dim destList As New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CTrackInfoCollection
        For Each trackInfo As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CTrackInfo In sourceList
            destList.Add(CTrack.ConvertItem(trackInfo, Nothing))
        Next

        Return destList
    End Function

    ''' <summary>
    ''' Printの更新分を抽出して登録する
    ''' </summary>
    ''' <param name="sourceList">変換元</param>
    ''' <param name="destList">変換先</param>
    ''' <param name="intStartIndex">開始インデックス</param>
    ''' <returns>取込数</returns>
    ''' <remarks>
    ''' Printは追加を2行目に行うため<paramref name="intStartIndex"/>で指定された
    ''' シーンより、取得数分を取り込む。
    ''' </remarks>
    Public Overloads Shared Function MoveCollection( _
            ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CTrackInfoCollection, _
            ByRef destList As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CTrackInfoCollection, _
            ByVal intStartIndex As Integer _
        ) As Integer

        ' intRef holds the destList indexes of the Add or ReUseAdd slots from intStartIndex
        ' onward, and intLen is their count. counter counts the slots filled and is also the
        ' return value.
        Dim i As Integer
        Dim intLen As Integer = 0
        Dim intRef() As Integer = Nothing
        Dim counter As Integer = 0

        '--------------------
        ' データ補正(Templateへの追加)
        '--------------------
        With destList
            ' Nothing is merged, and 0 is returned, unless intStartIndex is at or below the last index
            ' of destList. With five items, for example, the start index must be 4 or less.
            If intStartIndex <= (.Count - 1) Then
                '必要空数をリスト化
                For i = intStartIndex To (.Count - 1)
                    Select Case .Item(i).EditFlag
                        Case DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Add _
                                , DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.ReUseAdd
                            ' The array grows by one each time, and ReDim Preserve keeps the
                            ' earlier slot indexes. Example: with intStartIndex 1 and items 1 to 4
                            ' flagged Edit, Add, Edit, ReUseAdd, intRef ends as {2, 4} and intLen
                            ' as 2.
                            ReDim Preserve intRef(intLen)
                            intRef(intLen) = i
                            intLen += 1
                        Case Else
                            '処理なし
                    End Select
                Next

                ' With no free slot, the source list is not read and 0 is returned.
                If intLen > 0 Then
                    For Each track As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CTrackInfo In sourceList
                        Select Case track.EditFlag
                            Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Reset _
                                    , DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Edit _
                                    , DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Regist
                                ' Each Reset, Edit or Regist source record overwrites the next Add
                                ' or ReUseAdd slot, in list order. Other source records are
                                ' skipped and use no slot. Changed records beyond the slots are
                                ' not written. Example: slots {2, 4} and source flags Edit,
                                ' other, Regist write source 0 into item 2 and source 2 into item
                                ' 4, and 2 is returned.
                                If counter >= intLen Then Exit For
                                ' The existing destList item is passed as dest, so it is
                                ' overwritten in place and keeps its position; the returned
                                ' reference is therefore not needed.
                                CTrack.ConvertItem(track, .Item(intRef(counter)))
                                counter += 1
                            Case Else
                                '処理なし
                        End Select
                    Next
                End If
            End If
        End With

        ' The count tells the caller how many source records were taken in, which is never more
        ' than the number of slots.
        Return counter
    End Function

    ''' <summary>
    ''' IToIFデータ変換処理 Userデータの取得
    ''' </summary>
    ''' <param name="source">集計結果データ</param>
    ''' <param name="dest">保持するデータ</param>
    Public Shared Function ConvertItem( _
            ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CTrackInfo, _
            ByVal dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CTrackInfo _
        ) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CTrackInfo

        ' A Nothing source gives Nothing back, and in that case a supplied dest is left untouched.
        If source Is Nothing Then Return Nothing
        ' When dest is supplied, as it is from MoveCollection, fields are written onto that same
        ' object and it is returned; otherwise a new object is built.
        If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CTrackInfo
        Dim intIdx As Integer
        With dest

            ' Passing Nothing makes ConvertTrackSetting create a new setting object, so any
            ' setting already on dest is replaced rather than updated.
            .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)
            ' --------------------
            ' TrackCounter
            ' --------------------
            If Not source.TrackCounter Is Nothing Then
                .TrackCounter = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTrackCounter
                With .TrackCounter
                    .TrackID = source.TrackCounter.TrackID
                    .TrackType = source.TrackCounter.TrackType
                    '**** TotalCounterList
                    intIdx = 0
                    ' Each counter list is rebuilt as a new collection and filled in source order,
                    ' so the destination ends with exactly the source's entries. A source list
                    ' with zero items leaves the new list empty, because the loop runs from 0 to
                    ' -1.
                    .TotalCounterList = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection
                    For intIdx = 0 To source.TrackCounter.TotalCounterList.Count - 1
                        .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList.Item(intIdx), Nothing))
                    Next intIdx
                    '**** CopyCounterList
                    .CopyCounterList = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection
                    For intIdx = 0 To source.TrackCounter.CopyCounterList.Count - 1
                        .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList.Item(intIdx), Nothing))
                    Next intIdx
                    '**** PrintCounterList
                    .PrintCounterList = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection
                    For intIdx = 0 To source.TrackCounter.PrintCounterList.Count - 1
                        .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList.Item(intIdx), Nothing))
                    Next intIdx
                    '**** ScanFaxCounterList
                    .ScanFaxCounterList = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection
                    For intIdx = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                        .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList.Item(intIdx), Nothing))
                    Next intIdx
                    '**** TotalSizeCounterList
                    .TotalSizeCounterList = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CSizeCounterCollection
                    For intIdx = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                        .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList.Item(intIdx), Nothing))
                    Next intIdx
                End With

            End If

            ' The V31 flag is mapped through CCommon.GetEditFlag rather than assigned directly,
            ' since the source and destination flags are different enum types.
            .EditFlag = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V31toV34.Common.CCommon.GetEditFlag(source.EditFlag)

            .IsExecuteCounterClear = source.IsExecuteCounterClear
        End With

        Return dest
    End Function

    Public Shared Function ConvertTrackSetting(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CTrackSetting, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTrackSetting) _
            As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTrackSetting
        ' Fields are copied one by one. source is read without a Nothing check, so it must not be
        ' Nothing.
        If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTrackSetting
        With dest
            .TrackID = source.TrackID
            .TrackType = source.TrackType
            .TrackName = source.TrackName
            .TrackInfo = source.TrackInfo
            .EnableTrackPassword = source.EnableTrackPassword
            .TrackPassword = source.TrackPassword

            ' The nested TotalPrint, BwPrint, ColorPrint, ColorSend and BoxNumberLimit objects of
            ' dest are written into rather than created here, so they must already exist on dest.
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

            ' Both pairs of limit fields, IsLimitOn with Limit and LimitOn with LimitValue, are
            ' copied as separate values.
            With .BoxNumberLimit
                .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                .Limit = source.BoxNumberLimit.Limit
                .LimitOn = source.BoxNumberLimit.LimitOn
                .LimitValue = source.BoxNumberLimit.LimitValue
            End With
        End With
        Return dest
    End Function

    '****************************************
    ' NO.35 ADD SET CUUNTERの対応
    '****************************************
    ''' <summary>
    ''' 区分ごとの回数データコレクションの取得
    ''' </summary>
    ''' <param name="source">集計結果データ</param>
    ''' <param name="dest">保持するデータ</param>
    Public Shared Function ConvertTypeCounter(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounter) _
            As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounter
        ' Copies the counter type and count. ConvertItem calls this with Nothing, so a new V34
        ' counter is made for each source entry.
        If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounter
        With dest
            .CounterType = source.CounterType
            .Count = source.Count
        End With
        Return dest
    End Function

    ''' <summary>
    ''' サイズコレクションの取得
    ''' </summary>
    ''' <param name="source">集計結果データ</param>
    ''' <param name="dest">保持するデータ</param>
    Public Shared Function ConvertSizeCounter(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CSizeCounter) _
            As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CSizeCounter
        ' Copies the size code and count. ConvertItem calls this with Nothing, so each source
        ' entry gets its own new V34 size counter.
        If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CSizeCounter
        With dest
            .SizeCode = source.SizeCode
            .Count = source.Count
        End With
        Return dest
    End Function

#End Region

End Class
End Namespace
