' Converts user-authentication track data from the v3 object model into the v4 object model.
' CreateCollection builds a new v4 collection with one converted entry per source entry.
' MoveCollection instead writes into v4 entries that the caller must already have placed in the
' destination list. Both rely on ConvertItem, which copies one entry and hands its settings and
' counters to ConvertTrackSetting, ConvertTypeCounter and ConvertSizeCounter. Every member is
' Shared and no state is kept between calls.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Common

Namespace V30toV40.UserAuth

    ''' <summary>
    ''' Holds only stateless Shared conversion functions, so it can be called from any point in a
    ''' conversion without setup.
    ''' </summary>
    Public Class CTrack

        ''' <summary>
        ''' 目次List生成（初期化用）
        ''' </summary>
        ''' <param name="sourceList"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfoCollection) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfoCollection
            ' Entries are added in source order. An empty source gives an empty collection.
            Dim returnValue As New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfoCollection

            Dim val As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfo
            For Each val In sourceList
                ' Passing Nothing makes ConvertItem create a new v4 entry for each item. A Nothing
                ' source item comes back as Nothing and is added as such.
                returnValue.Add(ConvertItem(val, Nothing))
            Next

            CreateCollection = returnValue
        End Function

        ''' <summary>
        ''' 目次List差分マージ
        ''' </summary>
        ''' <param name="sourceList"></param>
        ''' <param name="destList"></param>
        ''' <param name="intStartIndex"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfoCollection, ByRef destList As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfoCollection, ByVal intStartIndex As Integer) As Integer
            ' Returns how many source entries were written into the destination. It is 0 when
            ' intStartIndex is not below destList.Count or when no destination entry from
            ' intStartIndex on is flagged Change or ChangeSecret. Example: destination flags [Non,
            ' Change, Non, ChangeSecret] with start 0 give arr = {1, 3}. Source flags [Create,
            ' Non, ChangeSecret, Create] then write source 0 into destination 1 and source 2 into
            ' destination 3. The last Create finds no slot left, so the function returns 2.
            Dim idx As Integer
            Dim cnt As Integer = 0
            ' Stays Nothing until the first matching index; it is grown one element at a time as
            ' matches are found.
            Dim arr() As Integer = Nothing
            Dim iSrc As Integer = 0

            With destList
                ' Editflag条件にマッチする要素番号を配列に保存
                '  (あらかじめ変換先リストの全部の要素(EditFlag=Non)を生成しておきます。)
                If intStartIndex < .Count Then
                    For idx = intStartIndex To .Count - 1
                        ' Change and ChangeSecret have an empty case body and fall through to the
                        ' lines that record the index. Every other flag skips to the next index.
                        Select Case .Item(idx).EditFlag
                            Case DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Change, _
                                 DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.ChangeSecret
                            Case Else
                                Continue For
                        End Select
                        ReDim Preserve arr(cnt)
                        arr(cnt) = idx
                        cnt += 1
                    Next
                    ' 該当する要素が存在すれば実行
                    If cnt > 0 Then
                        Dim val As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfo
                        For Each val In sourceList
                            ' Source flags are tested against the v3 enum and destination flags
                            ' against the v4 enum, because the two lists hold different types.
                            Select Case val.EditFlag
                                Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Create, _
                                    DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.CreateSecret, _
                                    DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.ChangeSecret

                                    ' Source entries flagged Create, CreateSecret or ChangeSecret
                                    ' are paired in order with the slots in arr: the n-th such
                                    ' entry overwrites the n-th flagged destination entry. Such
                                    ' entries beyond the cnt slots are not written.
                                    If iSrc >= cnt Then Exit For
                                    ' The existing destination object is filled in place and the
                                    ' return value is not needed. This also replaces its EditFlag
                                    ' with the converted source flag.
                                    ConvertItem(val, .Item(arr(iSrc)))
                                    iSrc += 1 'カウントアップ
                            End Select
                        Next
                    End If
                End If
            End With
            MoveCollection = iSrc
        End Function

        ''' <summary>
        ''' 目次要素単品変換
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfo, ByVal dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfo) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfo
            ' A Nothing source returns Nothing, and any dest that was passed in is left unchanged.
            If source Is Nothing Then
                Return Nothing
            End If
            If dest Is Nothing Then
                ' Although dest is ByVal, a non-Nothing dest is the caller's own object, so the
                ' fields written below change that object directly.
                dest = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfo()
            End If

            With dest
                ' Passing Nothing means TrackSetting is always replaced with a newly built object,
                ' never updated in place.
                .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)
                ' When the source has no TrackCounter, the destination's current TrackCounter is
                ' kept. A reused destination entry therefore keeps its earlier counters.
                If Not (source.TrackCounter Is Nothing) Then
                    .TrackCounter = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTrackCounter
                    With .TrackCounter
                        '  帳票カウンタ属性
                        .TrackID = source.TrackCounter.TrackID
                        .TrackType = source.TrackCounter.TrackType

                        '  帳票カウンタ
                        Dim index As Integer = 0
                        '  利用カウンタリスト(項目数可変)
                        '  総カウンタリスト
                        .TotalCounterList = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                        For index = 0 To source.TrackCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList(index), Nothing))
                        Next
                        '  コピーカウンタリスト
                        .CopyCounterList = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                        For index = 0 To source.TrackCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList(index), Nothing))
                        Next
                        '  プリンタカウンタリスト
                        .PrintCounterList = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                        For index = 0 To source.TrackCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList(index), Nothing))
                        Next
                        '  スキャンFAXカウンタリスト
                        .ScanFaxCounterList = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                        For index = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(index), Nothing))
                        Next
                        '  総面積カウンタリスト
                        .TotalSizeCounterList = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounterCollection
                        For index = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(index), Nothing))
                        Next

                    End With
                End If


                ' The flag goes through CCommon.GetEditFlag because the v3 and v4 EditFlag values
                ' belong to different enum types.
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear

            End With
            ConvertItem = dest
        End Function

        ''' <summary>
        ''' トラック設定　変換
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTrackSetting(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTrackSetting, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTrackSetting) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTrackSetting
            ' dest is ByRef, so when a new setting is created here the caller's variable also
            ' receives it.
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTrackSetting
            End If
            With dest
                .TrackID = source.TrackID
                .TrackType = source.TrackType
                .TrackName = source.TrackName
                .TrackInfo = source.TrackInfo
                .EnableTrackPassword = source.EnableTrackPassword
                .TrackPassword = source.TrackPassword

                ' 総印刷部数上限値
                With .TotalPrint
                    .Limit = source.TotalPrint.Limit
                    .IsLimitOn = source.TotalPrint.IsLimitOn
                End With

                ' モノクロプリント
                With .BwPrint
                    .IsLimitOn = source.BwPrint.IsLimitOn
                    .IsPrint = source.BwPrint.IsPrint
                    .Limit = source.BwPrint.Limit
                End With

                ' カラープリント
                With .ColorPrint
                    .IsLimitOn = source.ColorPrint.IsLimitOn
                    .IsPrint = source.ColorPrint.IsPrint
                    .Limit = source.ColorPrint.Limit
                End With

                ' カラー送信
                With .ColorSend
                    .IsSend = source.ColorSend.IsSend
                End With

                ' BOX登録件数上限値
                With .BoxNumberLimit
                    .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                    .Limit = source.BoxNumberLimit.Limit
                    .LimitOn = source.BoxNumberLimit.LimitOn
                    .LimitValue = source.BoxNumberLimit.LimitValue
                End With

            End With
            ConvertTrackSetting = dest
        End Function

        ''' <summary>
        ''' タイプカウンタ 変換
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTypeCounter(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounter) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounter
            ' ConvertItem always passes Nothing here, so each counter it converts is a new object.
            ' A non-Nothing dest is overwritten in place.
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounter
            End If
            With dest
                .CounterType = source.CounterType
                ' Only CounterType and Count are copied.
                .Count = source.Count
            End With
            ConvertTypeCounter = dest
        End Function

        ''' <summary>
        ''' サイズカウンタ 変換
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertSizeCounter(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounter) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounter
            ' Works the same way as ConvertTypeCounter, with SizeCode in place of CounterType.
            ' With dest passed as Nothing, each call returns a new object.
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounter
            End If
            With dest
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With
            ConvertSizeCounter = dest
        End Function

    End Class
End Namespace
