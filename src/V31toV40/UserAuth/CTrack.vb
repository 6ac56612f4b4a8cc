' Converts V31 user-authentication track records, meaning track settings, usage counters, the edit
' flag and the counter-clear flag, into V40 track records. CreateCollection builds a new V40
' collection with one freshly created object per source item. MoveCollection instead writes
' converted source items over existing V40 entries flagged Add or Delete, starting at a given
' position. Both paths go through ConvertItem, which hands the nested parts to
' ConvertTrackSetting, ConvertTypeCounter and ConvertSizeCounter and maps the edit flag through
' CCommon.GetEditFlag. Each converter fills the destination it is given, or creates one when given
' Nothing.
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v4

Namespace V31toV40.UserAuth
    ''' <summary>
    ''' Holds only Shared conversion functions, so no state is kept between calls.
    ''' </summary>
    Public Class CTrack
        '''************************************************************************************************
        ''' <summary>
        '''     親 : トラック情報リスト
        '''     子 : トラック情報
        ''' </summary>
        '''************************************************************************************************
        Public Shared Function CreateCollection( _
                                                ByVal sourceList As DataObjectV31.Device.UserAuth.CTrackInfoCollection _
                                                ) As DataObjectV40.Device.UserAuth.CTrackInfoCollection
            ' The result keeps the source order and always has as many entries as sourceList.
            Dim destList As New DataObjectV40.Device.UserAuth.CTrackInfoCollection

            For Each source As DataObjectV31.Device.UserAuth.CTrackInfo In sourceList
                ' Passing Nothing makes ConvertItem allocate a new V40 object. A Nothing entry in
                ' sourceList adds a Nothing entry here, because ConvertItem returns Nothing for
                ' it.
                destList.Add(CTrack.ConvertItem(source, Nothing))
            Next

            Return destList
        End Function

        '''************************************************************************************************
        ''' <summary>
        '''     コレクションの移送
        ''' </summary>
        ''' <param name="intStartIndex">
        '''     移送開始位置
        '''     指定位置と空き領域を探しながら移送する。
        ''' </param>
        '''************************************************************************************************
        Public Shared Function MoveCollection( _
                                                ByVal sourceList As DataObjectV31.Device.UserAuth.CTrackInfoCollection, _
                                                ByRef destList As DataObjectV40.Device.UserAuth.CTrackInfoCollection, _
                                                ByVal intStartIndex As Integer _
                                                ) As Integer
            ' Number of reusable destination slots found so far, which is also the next free
            ' position in aryIndex.
            Dim intCntDest As Integer
            Dim intIndexDest As Integer
            ' Destination indices of the reusable slots, in ascending order. It stays Nothing when
            ' no slot qualifies.
            Dim aryIndex As Integer() = Nothing
            ' Number of source items already written. It indexes aryIndex and is the function's
            ' result.
            Dim intIndexSource As Integer

            intCntDest = 0
            intIndexSource = 0

            With destList
                ' Nothing is moved and 0 is returned unless intStartIndex is at most Count - 1. This
                ' also covers an empty destList.
                If intStartIndex <= .Count - 1 Then

                    '------------------------------------------------------
                    ' 移送可能領域のインデックス取得
                    '------------------------------------------------------
                    For intIndexDest = intStartIndex To .Count - 1
                        ' Only entries flagged Add or Delete are treated as free to overwrite, and
                        ' all others are left untouched. For example, flags [None, Add, Delete,
                        ' None, Add] with intStartIndex = 1 give aryIndex = {1, 2, 4} and
                        ' intCntDest = 3.
                        Select Case .Item(intIndexDest).EditFlag
                            Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Add, DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Delete
                                ' The array grows by one element per matching slot, so its length
                                ' always equals intCntDest after the assignment below.
                                ReDim Preserve aryIndex(intCntDest)
                                aryIndex(intCntDest) = intIndexDest
                                intCntDest = intCntDest + 1
                            Case Else
                                Continue For
                        End Select
                    Next


                    '------------------------------------------------------
                    ' 移送開始
                    '------------------------------------------------------
                    If intCntDest > 0 Then
                        For Each source As DataObjectV31.Device.UserAuth.CTrackInfo In sourceList
                            ' Only source items flagged None, Add or Force are moved. Items with
                            ' any other flag are skipped without using up a slot.
                            Select Case source.EditFlag
                                Case DataObjectV31.Device.Common.CEnumDefine.EEditFlag.None, _
                                     DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Add, _
                                     DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Force
                                    ' Stops once every collected slot is filled, and the remaining
                                    ' eligible source items are not moved. With 5 eligible source
                                    ' items and the 3 slots from the example above, slots 1, 2 and
                                    ' 4 are filled and 3 is returned.
                                    If intIndexSource >= intCntDest Then Exit For
                                    ' Because a non-Nothing destination is passed, ConvertItem
                                    ' overwrites the existing list object in place, including its
                                    ' EditFlag. That is why the return value can be ignored.
                                    ConvertItem(source, destList.Item(aryIndex(intIndexSource)))
                                    intIndexSource = intIndexSource + 1

                            End Select
                        Next
                    End If
                End If

                ' Returns the number of source items written. It is 0 when intStartIndex is past
                ' the end, when no slot is flagged Add or Delete, or when no source item is
                ' eligible.
                Return intIndexSource
            End With
        End Function

        '''************************************************************************************************
        ''' <summary>
        '''     項目変換
        ''' </summary>
        ''' <param name="source">変換前</param>
        ''' <param name="dest">変換後</param>
        ''' <returns>変換後</returns>
        '''************************************************************************************************
        Public Shared Function ConvertItem( _
                                                ByVal source As DataObjectV31.Device.UserAuth.CTrackInfo, _
                                                ByVal dest As DataObjectV40.Device.UserAuth.CTrackInfo _
                                                ) As DataObjectV40.Device.UserAuth.CTrackInfo
            ' The result stays Nothing for a Nothing source, and any given dest is left unchanged
            ' in that case.
            ConvertItem = Nothing
            Dim i As Integer

            If source Is Nothing Then
                Exit Function
            End If

            '----------------------------------------------------------------------
            ' 作成
            '----------------------------------------------------------------------
            If dest Is Nothing Then
                ' dest is passed ByVal, so a newly created object reaches the caller only through
                ' the return value. TrackSetting, by contrast, is always replaced with a new
                ' object, because Nothing is passed to ConvertTrackSetting.
                dest = New DataObjectV40.Device.UserAuth.CTrackInfo
            End If

            '----------------------------------------------------------------------
            ' コピー
            '----------------------------------------------------------------------
            With dest
                ' トラック情報
                .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)

                ' トラックカウンタ
                If Not source.TrackCounter Is Nothing Then
                    ' TrackCounter is rebuilt as a new object rather than filled in place. When
                    ' source.TrackCounter is Nothing, dest keeps whatever TrackCounter it already
                    ' had, which matters when MoveCollection reuses an existing entry.
                    .TrackCounter = New DataObjectV40.Device.UserAuth.Parameter.CTrackCounter
                    With .TrackCounter
                        ' Copied straight from the source counter, independent of the TrackID held
                        ' in TrackSetting.
                        .TrackID = source.TrackCounter.TrackID
                        .TrackType = source.TrackCounter.TrackType

                        ' 総出力枚数カウンタリスト
                        i = 0
                        ' Each counter list is replaced by a new collection and filled element by
                        ' element in source order. The Count - 1 bound means an empty source list
                        ' yields an empty destination list.
                        .TotalCounterList = New DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                        While i <= source.TrackCounter.TotalCounterList.Count - 1
                            ' Nothing is passed so that every element becomes a new V40 counter
                            ' instead of sharing the source object.
                            .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList(i), Nothing))
                            i = i + 1
                        End While

                        ' コピー枚数カウンタリスト
                        i = 0
                        .CopyCounterList = New DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                        While i <= source.TrackCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList(i), Nothing))
                            i = i + 1
                        End While

                        ' プリント枚数カウンタリスト
                        i = 0
                        .PrintCounterList = New DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                        While i <= source.TrackCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList(i), Nothing))
                            i = i + 1
                        End While

                        ' スキャン・FAX送信枚数カウンタリスト
                        i = 0
                        .ScanFaxCounterList = New DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                        While i <= source.TrackCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(i), Nothing))
                            i = i + 1
                        End While

                        ' 総出力枚数累計カウンタリスト
                        i = 0
                        ' The size-based total uses the size-counter converter, while the four
                        ' lists above use the type-counter converter.
                        .TotalSizeCounterList = New DataObjectV40.Device.UserAuth.Parameter.CSizeCounterCollection
                        While i <= source.TrackCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(i), Nothing))
                            i = i + 1
                        End While

                    End With
                End If

                ' 編集フラグ
                .EditFlag = DataConvertV401.UnityToUnity.V31toV40.Common.CCommon.GetEditFlag(source.EditFlag)

                ' トラックカウンタ全クリア
                .IsExecuteCounterClear = source.IsExecuteCounterClear
            End With

            ' The result is either the caller's own object, now modified, or the one created
            ' above.
            Return dest
        End Function

        '''************************************************************************************************
        ''' <summary>
        '''     項目変換(DataObjectV31.Device.UserAuth.Parameter.CTrackSetting -> DataObjectV40.Device.UserAuth.Parameter.CTrackSetting)
        ''' </summary>
        ''' <param name="source">移送元データ</param>
        ''' <param name="dest">移送先データ</param>
        ''' <returns>Object(DataObjectV40.Device.UserAuth.Parameter.CTrackSetting)</returns>
        '''************************************************************************************************
        Public Shared Function ConvertTrackSetting( _
                                                    ByVal source As DataObjectV31.Device.UserAuth.Parameter.CTrackSetting, _
                                                    ByRef dest As DataObjectV40.Device.UserAuth.Parameter.CTrackSetting _
                                                    ) As DataObjectV40.Device.UserAuth.Parameter.CTrackSetting
            ' Unlike ConvertItem, there is no Nothing check here, so source must not be Nothing
            ' because its members are read directly.
            ConvertTrackSetting = Nothing

            '------------------------------------------------------------------------------
            ' 作成
            '------------------------------------------------------------------------------
            If dest Is Nothing Then
                ' dest is ByRef, so a caller passing a Nothing variable gets the new object back
                ' in that variable as well as in the return value.
                dest = New DataObjectV40.Device.UserAuth.Parameter.CTrackSetting
            End If

            '------------------------------------------------------------------------------
            ' コピー
            '------------------------------------------------------------------------------
            With dest
                ' トラックID 
                .TrackID = source.TrackID

                ' トラック種別 
                .TrackType = source.TrackType

                ' トラック名称
                .TrackName = source.TrackName

                ' トラック情報
                .TrackInfo = source.TrackInfo

                ' トラックパスワード有効：部署単位認証時
                .EnableTrackPassword = source.EnableTrackPassword

                ' トラックパスワード：部署単位認証時
                .TrackPassword = source.TrackPassword

                ' 総枚数印刷制限
                With .TotalPrint
                    ' The nested limit objects on dest are written into, not replaced, so they
                    ' must already exist on dest, and the matching parts of source must not be
                    ' Nothing. Values are copied unchanged with no range checks.
                    .Limit = source.TotalPrint.Limit
                    .IsLimitOn = source.TotalPrint.IsLimitOn
                End With

                ' 白黒印刷制限
                With .BwPrint
                    ' Black-and-white and colour printing each carry an allow flag (IsPrint)
                    ' besides the limit switch and value, unlike the total-print limit.
                    .IsLimitOn = source.BwPrint.IsLimitOn
                    .IsPrint = source.BwPrint.IsPrint
                    .Limit = source.BwPrint.Limit
                End With

                ' カラー印刷制限
                With .ColorPrint
                    .IsLimitOn = source.ColorPrint.IsLimitOn
                    .IsPrint = source.ColorPrint.IsPrint
                    .Limit = source.ColorPrint.Limit
                End With

                ' カラー送信権限
                With .ColorSend
                    ' Only the send permission exists for colour sending, with no limit value.
                    .IsSend = source.ColorSend.IsSend
                End With

                ' ボックス数制限
                With .BoxNumberLimit
                    ' Both the IsLimitOn/Limit pair and the LimitOn/LimitValue pair are copied,
                    ' each as its own field.
                    .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                    .Limit = source.BoxNumberLimit.Limit
                    .LimitOn = source.BoxNumberLimit.LimitOn
                    .LimitValue = source.BoxNumberLimit.LimitValue
                End With
            End With

            ' Returns the same object that dest now refers to.
            Return dest
        End Function

        '''************************************************************************************************
        ''' <summary>
        '''     項目変換(DataObjectV31.Device.UserAuth.Parameter.CTypeCounter -> DataObjectV40.Device.UserAuth.Parameter.CTypeCounter)
        ''' </summary>
        ''' <param name="source">移送元データ</param>
        ''' <param name="dest">移送先データ</param>
        ''' <returns>Object(DataObjectV40.Device.UserAuth.Parameter.CTypeCounter)</returns>
        '''************************************************************************************************
        Public Shared Function ConvertTypeCounter( _
                                                ByVal source As DataObjectV31.Device.UserAuth.Parameter.CTypeCounter, _
                                                ByRef dest As DataObjectV40.Device.UserAuth.Parameter.CTypeCounter _
                                                ) As DataObjectV40.Device.UserAuth.Parameter.CTypeCounter
            ' source must not be Nothing, because its members are read without a check.
            ConvertTypeCounter = Nothing

            '------------------------------------------------------------------------------
            ' 作成
            '------------------------------------------------------------------------------
            If dest Is Nothing Then
                ' dest is ByRef, so a new object created here is also written back to the caller's
                ' variable.
                dest = New DataObjectV40.Device.UserAuth.Parameter.CTypeCounter
            End If

            '------------------------------------------------------------------------------
            ' コピー
            '------------------------------------------------------------------------------
            With dest
                ' The counter kind and its value are copied unchanged, with no mapping between the
                ' V31 and V40 kinds.
                .CounterType = source.CounterType
                .Count = source.Count
            End With

            ' Returns the filled object that dest now refers to.
            Return dest
        End Function

        '''************************************************************************************************
        ''' <summary>
        '''     項目変換(DataObjectV31.Device.UserAuth.Parameter.CSizeCounter -> DataObjectV40.Device.UserAuth.Parameter.CSizeCounter)
        ''' </summary>
        ''' <param name="source">移送元データ</param>
        ''' <param name="dest">移送先データ</param>
        ''' <returns>Object(DataObjectV40.Device.UserAuth.Parameter.CSizeCounter)</returns>
        '''************************************************************************************************
        Public Shared Function ConvertSizeCounter( _
                                                ByVal source As DataObjectV31.Device.UserAuth.Parameter.CSizeCounter, _
                                                ByRef dest As DataObjectV40.Device.UserAuth.Parameter.CSizeCounter _
                                                ) As DataObjectV40.Device.UserAuth.Parameter.CSizeCounter
            ' source must not be Nothing, because its members are read without a check.
            ConvertSizeCounter = Nothing

            '------------------------------------------------------------------------------
            ' 作成
            '------------------------------------------------------------------------------
            If dest Is Nothing Then
                ' dest is ByRef, so a new object created here is also written back to the caller's
                ' variable.
                dest = New DataObjectV40.Device.UserAuth.Parameter.CSizeCounter
            End If

            '------------------------------------------------------------------------------
            ' コピー
            '------------------------------------------------------------------------------
            With dest
                ' The size code and its count are copied unchanged, with no translation of size
                ' codes.
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With

            ' Returns the filled object that dest now refers to.
            Return dest
        End Function
    End Class
End Namespace
