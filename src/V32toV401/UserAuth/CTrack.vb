' Converts CTrackInfo records and their nested settings and counters from the v3.DataObjectV32
' types into the v4.DataObjectV401 types. CreateCollection builds a new destination list with one
' new item per source item. MoveCollection instead overwrites entries already in a destination
' list, but only those marked Edited or Appended. Both paths go through ConvertItem, which hands
' nested parts to ConvertTrackSetting, ConvertTypeCounter and ConvertSizeCounter. All members are
' Shared and keep no state between calls, so they can be called in any order.
Imports DRADEVIO.bt.psa.v4.DataObjectV401
Imports DRADEVIO.bt.psa.v3.DataObjectV32
Namespace V32toV401.UserAuth
    ''' <summary>
    ''' Holds only Shared conversion functions and is never instantiated by the code shown.
    ''' </summary>
    Public Class CTrack
#Region " Public Method "
#Region " Create "
        ''' <summary>
        ''' CTrackInfoリストを生成する
        ''' </summary>
        ''' <param name="sourceList">作成元リスト</param>
        ''' <returns>作成後リスト</returns>
        Public Shared Function CreateCollection(ByVal sourceList As v3.DataObjectV32.Device.UserAuth.CTrackInfoCollection) As v4.DataObjectV401.Device.UserAuth.CTrackInfoCollection
            ' The result has one entry per source entry, in source order; an empty source gives an
            ' empty list.
            Dim destList As New v4.DataObjectV401.Device.UserAuth.CTrackInfoCollection
            For Each item As v3.DataObjectV32.Device.UserAuth.CTrackInfo In sourceList
                ' Passing Nothing as the destination makes ConvertItem allocate a new item. A
                ' Nothing source entry adds Nothing, so positions still match the source.
                destList.Add(ConvertItem(item, Nothing))
            Next
            Return destList
        End Function
#End Region
#Region " Move "
        ''' <summary>
        ''' CTrackInfoリストを作成元リストから更新先リストへ移動する
        ''' </summary>
        ''' <param name="sourceList">移動元</param>
        ''' <param name="destList">移動先</param>
        ''' <param name="intStartIndex">移動先（移動元）のマッピング開始インデックス</param>
        ''' <returns>移動を行った数</returns>
        Public Shared Function MoveCollection(ByVal sourceList As v3.DataObjectV32.Device.UserAuth.CTrackInfoCollection _
                                            , ByRef destList As v4.DataObjectV401.Device.UserAuth.CTrackInfoCollection _
                                            , ByVal intStartIndex As Integer) As Integer
            ' Holds the destination positions that may be overwritten, in ascending order; it
            ' stays Nothing until the first match is found.
            Dim arrUpdateTargetIndex() As Integer = Nothing
            Dim intUpdateTargetCount As Integer = 0
            Dim intEditFlagCount As Integer = 0
            Dim i As Integer
            With destList
                ' A start index past the last entry leaves the list untouched and returns 0.
                If intStartIndex < .Count Then
                    ' Scans only from intStartIndex onward. Entries before it, and entries with
                    ' any other flag, are never written.
                    For i = intStartIndex To .Count - 1
                        Select Case .Item(i).EditFlag
                            Case v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Edited, v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Appended
                                ' The upper bound equals the current count, so the array grows by
                                ' exactly one slot per match.
                                ReDim Preserve arrUpdateTargetIndex(intUpdateTargetCount)
                                arrUpdateTargetIndex(intUpdateTargetCount) = i
                                intUpdateTargetCount += 1
                        End Select
                    Next
                    ' Example: destination flags [Nothing, Edited, Nothing, Appended] with
                    ' intStartIndex 1 give targets [1, 3]. If three source entries are eligible,
                    ' the first goes to 1, the second to 3, and the third ends the loop. The
                    ' function returns 2.
                    If intUpdateTargetCount > 0 Then
                        ' Source entries with any flag outside the three listed ones are skipped
                        ' and use up no target slot.
                        For Each item As v3.DataObjectV32.Device.UserAuth.CTrackInfo In sourceList
                            Select Case item.EditFlag
                                Case v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Nothing _
                                        , v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Appended _
                                        , v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Edited
                                    ' Nothing, Appended or Edited source entries beyond the
                                    ' collected targets are not written. The n-th such source entry
                                    ' always goes to the n-th collected target.
                                    If intEditFlagCount >= intUpdateTargetCount Then Exit For
                                    ' Writes into the existing destination object in place, so the
                                    ' return value is not needed. The target's EditFlag is
                                    ' replaced by the one mapped from the source.
                                    ConvertItem(item, .Item(arrUpdateTargetIndex(intEditFlagCount)))
                                    intEditFlagCount += 1
                            End Select
                        Next
                    End If
                End If
            End With
            ' Equals the number of source entries written, which is at most the number of targets;
            ' it is 0 when nothing was eligible.
            Return intEditFlagCount
        End Function
#End Region
#Region " Convert "
        ''' <summary>
        ''' 単票変換処理
        ''' </summary>
        ''' <param name="source">変換元</param>
        ''' <param name="dest">変換先</param>
        ''' <returns>変換結果</returns>
        Public Shared Function ConvertItem(ByVal source As v3.DataObjectV32.Device.UserAuth.CTrackInfo _
                                            , ByVal dest As v4.DataObjectV401.Device.UserAuth.CTrackInfo) As v4.DataObjectV401.Device.UserAuth.CTrackInfo
            ' A Nothing source returns Nothing and leaves any given destination untouched.
            If source Is Nothing Then Return Nothing
            If dest Is Nothing Then
                ' Taken on the CreateCollection path. MoveCollection always supplies an existing
                ' item.
                dest = New v4.DataObjectV401.Device.UserAuth.CTrackInfo
            End If
            With dest

                ' Passing Nothing makes the helper build a new setting object, so an existing
                ' dest.TrackSetting is replaced rather than updated. source.TrackSetting must not
                ' be Nothing, because the helper reads its fields directly.
                .TrackSetting = ConvertTrackSetting( _
                                                        source.TrackSetting _
                                                        , Nothing _
                                                    )
                ' When the source has no counter, dest.TrackCounter is left as it was. On a reused
                ' item the old counter survives; on a new item it keeps whatever the constructor
                ' set.
                If source.TrackCounter IsNot Nothing Then
                    ' A new counter object is built every time, so each list below is rebuilt from
                    ' the source rather than merged with earlier contents.
                    .TrackCounter = New v4.DataObjectV401.Device.UserAuth.Parameter.CTrackCounter
                    With .TrackCounter
                        .TrackID = source.TrackCounter.TrackID
                        .TrackType = source.TrackCounter.TrackType
                        Dim i As Integer = 0
                        .TotalCounterList = New v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection
                        ' Each source counter list must be non-null. Items are converted one by
                        ' one into new objects, in order; an empty list gives an empty destination
                        ' list.
                        For i = 0 To source.TrackCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter( _
                                                            source.TrackCounter.TotalCounterList.Item(i) _
                                                            , Nothing _
                                                        ))
                        Next
                        ' Copy counters follow the same rebuild pattern as the total counters.
                        .CopyCounterList = New v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.TrackCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter( _
                                                            source.TrackCounter.CopyCounterList.Item(i) _
                                                            , Nothing _
                                                        ))
                        Next
                        ' Print counters are rebuilt the same way.
                        .PrintCounterList = New v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.TrackCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter( _
                                                            source.TrackCounter.PrintCounterList.Item(i) _
                                                            , Nothing _
                                                        ))
                        Next
                        ' Scan/fax counters are rebuilt the same way.
                        .ScanFaxCounterList = New v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter( _
                                                            source.TrackCounter.ScanFaxCounterList.Item(i) _
                                                            , Nothing _
                                                        ))
                        Next
                        ' Size counters go through ConvertSizeCounter instead, which copies a size
                        ' code rather than a counter type.
                        .TotalSizeCounterList = New v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounterCollection
                        For i = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter( _
                                                            source.TrackCounter.TotalSizeCounterList.Item(i) _
                                                            , Nothing _
                                                        ))
                        Next

                    End With
                End If

                ' The flag is mapped between the two enum types by the shared helper rather than
                ' cast directly.
                .EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)
                ' Copied as is, with no mapping.
                .IsExecuteCounterClear = source.IsExecuteCounterClear
            End With
            Return dest
        End Function
#Region " Parameter系 Convert "
        ''' <summary>
        ''' TrackSetting変換
        ''' </summary>
        ''' <param name="source">変換元</param>
        ''' <param name="dest">変換先</param>
        ''' <returns>変換結果</returns>
        Public Shared Function ConvertTrackSetting(ByVal source As v3.DataObjectV32.Device.UserAuth.Parameter.CTrackSetting _
                                                    , ByRef dest As v4.DataObjectV401.Device.UserAuth.Parameter.CTrackSetting) As v4.DataObjectV401.Device.UserAuth.Parameter.CTrackSetting
            ' Because dest is ByRef, the caller's variable also receives the new object.
            ' ConvertItem passes a literal Nothing, so there the returned value is what counts.
            If dest Is Nothing Then
                dest = New v4.DataObjectV401.Device.UserAuth.Parameter.CTrackSetting
            End If
            With dest
                ' Scalar fields, including the password, are copied verbatim.
                .TrackID = source.TrackID
                .TrackType = source.TrackType
                .TrackName = source.TrackName
                .TrackInfo = source.TrackInfo
                .EnableTrackPassword = source.EnableTrackPassword
                .TrackPassword = source.TrackPassword
                ' The grouped settings below are written into sub-objects that dest already holds.
                ' They are not replaced, so dest must provide non-null TotalPrint, BwPrint,
                ' ColorPrint, ColorSend and BoxNumberLimit. TotalPrint carries only a limit and
                ' its on flag, with no print flag.
                With .TotalPrint
                    .Limit = source.TotalPrint.Limit
                    .IsLimitOn = source.TotalPrint.IsLimitOn
                End With
                ' Black-and-white and colour print each copy an on flag, a print permission and a
                ' limit.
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
                ' Only the send permission is copied for colour send.
                With .ColorSend
                    .IsSend = source.ColorSend.IsSend
                End With
                ' Both flag/limit pairs are copied separately; neither is derived from the other.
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
        ''' TypeCounter変換
        ''' </summary>
        ''' <param name="source">変換元</param>
        ''' <param name="dest">変換先</param>
        ''' <returns>変換結果</returns>
        Public Shared Function ConvertTypeCounter(ByVal source As v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter _
                                                    , ByRef dest As v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter) As v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter
            ' Same reuse-or-allocate rule as the other helpers. ConvertItem always passes Nothing,
            ' so each list entry is a new object.
            If dest Is Nothing Then
                dest = New v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter
            End If
            With dest
                ' Only the type and the count are carried over.
                .CounterType = source.CounterType
                .Count = source.Count
            End With
            Return dest
        End Function
        ''' <summary>
        ''' SizeCounter変換
        ''' </summary>
        ''' <param name="source">変換元</param>
        ''' <param name="dest">変換先</param>
        ''' <returns>変換結果</returns>
        Public Shared Function ConvertSizeCounter(ByVal source As v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter _
                                                    , ByRef dest As v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter) As v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter
            ' Follows the same reuse-or-allocate rule; source must not be Nothing.
            If dest Is Nothing Then
                dest = New v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter
            End If
            With dest
                ' The size code and count are copied unchanged.
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With
            Return dest
        End Function
#End Region
#End Region
#End Region
    End Class
End Namespace
