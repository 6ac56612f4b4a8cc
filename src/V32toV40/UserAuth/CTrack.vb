' Converts user-authentication track records from the v3.2 object model into the v4.0 model.
' CreateCollection builds a new destination collection from every source entry. MoveCollection
' instead overwrites existing destination entries in place, pairing source and destination entries
' by their edit flags. Both pass each entry through ConvertItem, which copies settings through
' ConvertTrackSetting and counters through ConvertTypeCounter and ConvertSizeCounter. All methods
' are Shared and keep no state between calls.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V32toV40.Common

Namespace V32toV40.UserAuth
Public Class CTrack

    ''' <summary>トラック情報コレクション生成</summary>
    Public Overloads Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CTrackInfoCollection) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfoCollection
        ' Nothing is passed as the target, so every result entry is a new object, in source order;
        ' a Nothing source entry adds Nothing, because ConvertItem returns Nothing for it.
        Dim ret As New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfoCollection
        For Each source As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CTrackInfo In sourceList
            ret.Add(ConvertItem(source, Nothing))
        Next
        Return ret
    End Function


    ''' <summary>トラック情報コレクション移行</summary>
    Public Overloads Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CTrackInfoCollection, ByRef destList As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfoCollection, ByVal intStartIndex As Integer) As Integer

        ' Works in two passes: first it records which destination positions from intStartIndex
        ' onward are flagged Update or Add, then it fills those positions in order from the
        ' eligible source entries, returning how many were filled.
        Dim i As Integer
        Dim cppSourceIndex() As Integer = Nothing
        Dim cppSourceCount As Integer = 0
        Dim cppDestIndex As Integer = 0
        With destList
            ' Runs only when intStartIndex is at or below the last index. With Count 5, a start of 5 or
            ' more fills nothing and returns 0.
            If intStartIndex <= destList.Count - 1 Then
                For i = intStartIndex To destList.Count - 1
                    Select Case destList(i).EditFlag
                        Case DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Update
                            'OK
                        Case DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Add
                            'OK
                        Case Else
                            'NG
                            Continue For
                    End Select
                    ' The array grows by one slot for each eligible position. Example: flags
                    ' Update, None, Add, Delete, Update at indices 0 to 4 with a start of 1
                    ' collect positions {2, 4}, and cppSourceCount ends at 2.
                    ReDim Preserve cppSourceIndex(cppSourceCount)
                    cppSourceIndex(cppSourceCount) = i
                    cppSourceCount += 1
                Next i

                ' With no eligible destination, sourceList is never read and the method returns 0.
                If cppSourceCount > 0 Then

                    For Each source As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CTrackInfo In sourceList
                        Select Case source.EditFlag
                            ' Source entries with any other flag are skipped without using up a
                            ' destination slot.
                            Case DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Add, _
                                    DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Delete, _
                                    DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Update
                                ' The nth source entry flagged Add, Delete or Update is written
                                ' into the nth collected destination entry. Such source entries
                                ' beyond the collected positions are not written.
                                If cppDestIndex >= cppSourceCount Then Exit For
                                ' The return value is ignored because ConvertItem fills the
                                ' existing object in place, including overwriting its EditFlag
                                ' with the converted source flag.
                                ConvertItem(source, .Item(cppSourceIndex(cppDestIndex)))
                                cppDestIndex += 1
                        End Select
                    Next

                End If
            End If
        End With

        ' This is the number of entries written, never more than cppSourceCount; for example,
        ' three eligible source entries against two collected positions return 2.
        Return cppDestIndex
    End Function


    ''' <summary>項目変換</summary>
    Public Overloads Shared Function ConvertItem( _
        ByVal source As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CTrackInfo, _
        ByVal dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfo) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfo

        ' A Nothing source leaves any supplied dest untouched.
        If source Is Nothing Then
            Return Nothing
        End If

        ' dest is ByVal here, so a newly created object reaches the caller only through the return
        ' value.
        If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfo

        With dest
            ' Because Nothing is passed, TrackSetting is always replaced with a new object, even
            ' when dest already held one.
            .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)
            ' Without a source counter, dest.TrackCounter is left as it was, so an existing
            ' destination keeps its old counters.
            If Not source.TrackCounter Is Nothing Then
                ' A new counter object replaces any existing one, so earlier counts are discarded
                ' rather than merged.
                .TrackCounter = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTrackCounter
                With .TrackCounter
                    .TrackID = source.TrackCounter.TrackID
                    .TrackType = source.TrackCounter.TrackType
                    Dim i As Integer

                    ' Each of the five lists is rebuilt from scratch, with one converted entry per
                    ' source entry and the source order kept.
                    .TotalCounterList = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                    For i = 0 To source.TrackCounter.TotalCounterList.Count - 1
                        .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList(i), Nothing))
                    Next
                    .CopyCounterList = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                    For i = 0 To source.TrackCounter.CopyCounterList.Count - 1
                        .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList(i), Nothing))
                    Next
                    .PrintCounterList = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                    For i = 0 To source.TrackCounter.PrintCounterList.Count - 1
                        .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList(i), Nothing))
                    Next
                    .ScanFaxCounterList = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                    For i = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                        .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(i), Nothing))
                    Next
                    .TotalSizeCounterList = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounterCollection
                    For i = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                        .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(i), Nothing))
                    Next
                End With
            End If

            ' The v3.2 flag is mapped to the v4.0 enumeration by CCommon.GetEditFlag instead of
            ' being assigned directly.
            .EditFlag = CCommon.GetEditFlag(source.EditFlag)
            .IsExecuteCounterClear = source.IsExecuteCounterClear
        End With
        Return dest
    End Function


    ''' <summary>項目変換(トラック設定)</summary>
    Public Shared Function ConvertTrackSetting(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTrackSetting, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTrackSetting) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTrackSetting

        ' dest is ByRef, so a newly created object is also written back into the caller's variable
        ' when a variable is passed.
        If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTrackSetting

        With dest
            .TrackID = source.TrackID
            .TrackType = source.TrackType
            .TrackName = source.TrackName
            .TrackInfo = source.TrackInfo
            .EnableTrackPassword = source.EnableTrackPassword
            .TrackPassword = source.TrackPassword

            ' The nested groups are not created here; values are copied field by field into the
            ' sub-objects that dest already holds.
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

            ' Only IsSend is carried over for colour sending.
            With .ColorSend
                .IsSend = source.ColorSend.IsSend
            End With

            ' Both field pairs, IsLimitOn/Limit and LimitOn/LimitValue, are copied unchanged, with
            ' no reconciliation between them.
            With .BoxNumberLimit
                .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                .Limit = source.BoxNumberLimit.Limit
                .LimitOn = source.BoxNumberLimit.LimitOn
                .LimitValue = source.BoxNumberLimit.LimitValue
            End With

        End With
        Return dest
    End Function


    ''' <summary>項目変換(タイプカウンタ)</summary>
    Public Shared Function ConvertTypeCounter(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounter) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounter

        ' Copies the counter type and its count. As in the other converters, a new object is
        ' created only when dest is Nothing; otherwise the supplied object is overwritten.
        If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounter
        With dest
            .CounterType = source.CounterType
            .Count = source.Count
        End With
        Return dest
    End Function

    ''' <summary>項目変換(サイズカウンタ)</summary>
    Public Shared Function ConvertSizeCounter(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounter) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounter

        ' Copies the size code and its count, and follows the same reuse-or-create rule as
        ' ConvertTypeCounter.
        If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounter
        With dest
            .SizeCode = source.SizeCode
            .Count = source.Count
        End With
        Return dest
    End Function

End Class
End Namespace
