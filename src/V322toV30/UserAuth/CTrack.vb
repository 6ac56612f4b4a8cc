' Converts track records and their settings and counters from the CBaseV322 data object model into
' the CBaseV30 model. CreateCollection builds a new destination list, while MoveCollection
' overwrites destination entries that already exist. Both pass each source record through
' ConvertItem. ConvertItem fills one destination record and hands the settings block to
' ConvertTrackSetting and each counter entry to ConvertTypeCounter or ConvertSizeCounter. The
' methods are shared and hold no state; the only thing linking calls is the destination object
' that is passed in and returned.
Imports CBaseV322 = DRADEVIO.bt.psa.v4.DataObjectV322
Imports CBaseV30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports CUtility32 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV30.Common.CCommon
Namespace V322toV30.UserAuth
    Public Class CTrack
        ''' <summary>
        ''' Converts every source entry in source order, each into a newly created record because
        ''' Nothing is passed as the destination. An empty source gives an empty collection, and a
        ''' Nothing source entry converts to Nothing, which is handed to Add as it is.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As CBaseV322.Device.UserAuth.CTrackInfoCollection) As CBaseV30.Device.UserAuth.CTrackInfoCollection
            Dim dest As New CBaseV30.Device.UserAuth.CTrackInfoCollection()
            For Each src As CBaseV322.Device.UserAuth.CTrackInfo In sourceList
                dest.Add(ConvertItem(src, Nothing))
            Next

            Return dest
        End Function

        ''' <summary>
        ''' Writes converted source entries into existing destination entries instead of appending.
        ''' The slots are entries at or after intStartIndex flagged Replace or Change, taken in
        ''' index order. Source entries flagged Add, None or Replace fill them in turn, and other
        ''' source entries are skipped. For example, slots 3 and 5 with source flags Add, another
        ''' flag, None put source 0 into 3 and source 2 into 5 and return 2. Qualifying source
        ''' entries beyond the slots are not written.
        ''' </summary>
        Public Shared Function MoveCollection( _
             ByVal sourceList As CBaseV322.Device.UserAuth.CTrackInfoCollection, _
             ByRef destList As CBaseV30.Device.UserAuth.CTrackInfoCollection, _
             ByVal intStartIndex As Integer) As Integer
            ' The Double literal 1.0 is converted to the Integer 1. It serves both as the
            ' increment for the counters and to turn Count into the last valid index.
            Const DBL_NUM_INIT As Integer = 1.0#

            Dim intLoop As Integer

            Dim intIndex() As Integer = Nothing
            Dim intIndexCtr As Integer = 0
            Dim intMoveCount As Integer = 0
            With destList
                ' When the start index is past the last index, for example start 4 with Count 4,
                ' no slot is collected and 0 is returned.
                If intStartIndex <= .Count - DBL_NUM_INIT Then
                    For intLoop = intStartIndex To .Count - DBL_NUM_INIT
                        Select Case .Item(intLoop).EditFlag
                            Case CBaseV30.Device.Common.CEnumDefine.EEditFlag.Replace _
                               , CBaseV30.Device.Common.CEnumDefine.EEditFlag.Change
                                ' The array grows by one element per matching slot, and Preserve
                                ' keeps the indexes already stored. intIndexCtr is both the number
                                ' of slots and the next free position.
                                ReDim Preserve intIndex(intIndexCtr)
                                intIndex(intIndexCtr) = intLoop
                                intIndexCtr += DBL_NUM_INIT
                        End Select
                    Next
                    If intIndexCtr > 0 Then
                        For Each src As CBaseV322.Device.UserAuth.CTrackInfo In sourceList
                            Select Case src.EditFlag
                                Case CBaseV322.Device.Common.CEnumDefine.EEditFlag.Add _
                                   , CBaseV322.Device.Common.CEnumDefine.EEditFlag.None _
                                   , CBaseV322.Device.Common.CEnumDefine.EEditFlag.Replace

                                    ' This stops the walk over the source once every collected
                                    ' slot has been written.
                                    If intMoveCount >= intIndexCtr Then Exit For
                                    ' The existing destination entry is passed in, so ConvertItem
                                    ' fills it in place. Its return value can be ignored because
                                    ' it is the same object.
                                    ConvertItem(src, .Item(intIndex(intMoveCount)))
                                    intMoveCount += DBL_NUM_INIT
                                Case Else
                                    '何もしない
                            End Select
                        Next
                    End If
                End If
            End With
            ' The result is the number of destination entries overwritten, which is 0 when there
            ' are no slots or no qualifying source entries.
            MoveCollection = intMoveCount
        End Function

        ''' <summary>
        ''' A Nothing source returns Nothing without touching dest. When dest is given, its fields
        ''' are overwritten rather than merged.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As CBaseV322.Device.UserAuth.CTrackInfo, ByVal dest As CBaseV30.Device.UserAuth.CTrackInfo) As CBaseV30.Device.UserAuth.CTrackInfo
            Const CNT_INIT As Integer = 0
            If source Is Nothing Then
                Return Nothing
            End If
            If dest Is Nothing Then
                dest = New CBaseV30.Device.UserAuth.CTrackInfo()
            End If

            Dim intLoop As Integer

            With dest
                '　トラック設定取得
                .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)
                '　カウンタ設定取得
                If source.TrackCounter Is Nothing Then
                Else
                    ' When the source has no counter, the destination's existing TrackCounter is
                    ' left as it was. Otherwise a new counter object replaces it.
                    .TrackCounter = New CBaseV30.Device.UserAuth.Parameter.CTrackCounter()
                    With .TrackCounter
                        .TrackID = source.TrackCounter.TrackID
                        .TrackType = source.TrackCounter.TrackType
                        '　トータルカウンタ
                        intLoop = CNT_INIT
                        ' Each list is created fresh before copying, so counts from an earlier
                        ' state of a reused destination do not remain. Entries keep their source
                        ' order.
                        .TotalCounterList = New CBaseV30.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intLoop = 0 To source.TrackCounter.TotalCounterList.Count - 1
                            .TotalCounterList().Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList(intLoop), Nothing))
                        Next
                        '　コピーカウンタ
                        .CopyCounterList = New CBaseV30.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For intLoop = 0 To source.TrackCounter.CopyCounterList.Count - 1
                            .CopyCounterList().Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList(intLoop), Nothing))
                        Next
                        '　プリントカウンタ
                        .PrintCounterList = New CBaseV30.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For intLoop = 0 To source.TrackCounter.PrintCounterList.Count - 1
                            .PrintCounterList().Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList(intLoop), Nothing))
                        Next
                        '　スキャンファックスカウンタ
                        .ScanFaxCounterList = New CBaseV30.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For intLoop = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList().Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(intLoop), Nothing))
                        Next
                        '　内訳カウンタ
                        .TotalSizeCounterList = New CBaseV30.Device.UserAuth.Parameter.CSizeCounterCollection()
                        For intLoop = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList().Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(intLoop), Nothing))
                        Next
                    End With
                End If
                ' The flag is mapped through CUtility32.GetEditFlag rather than assigned directly,
                ' because the two models declare separate EEditFlag types.
                .EditFlag = CUtility32.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear
            End With
            Return dest
        End Function

        ''' <summary>
        ''' dest is ByRef, so when it is Nothing the newly created object is also stored back into
        ''' the caller's variable. source has no Nothing check and must be set.
        ''' </summary>
        Public Shared Function ConvertTrackSetting(ByVal source As CBaseV322.Device.UserAuth.Parameter.CTrackSetting, ByRef dest As CBaseV30.Device.UserAuth.Parameter.CTrackSetting) As CBaseV30.Device.UserAuth.Parameter.CTrackSetting
            If dest Is Nothing Then
                dest = New CBaseV30.Device.UserAuth.Parameter.CTrackSetting
            End If

            ' The nested blocks are written into sub-objects that dest already holds, so those
            ' sub-objects and the matching ones on source must not be Nothing.
            With dest
                .TrackID = source.TrackID
                .TrackType = source.TrackType
                .TrackName = source.TrackName
                .TrackInfo = source.TrackInfo

                .EnableTrackPassword = source.EnableTrackPassword
                .TrackPassword = source.TrackPassword

                '　トータルプリント
                With .TotalPrint
                    .Limit = source.TotalPrint.Limit
                    .IsLimitOn = source.TotalPrint.IsLimitOn
                End With
                '　白黒プリント
                With .BwPrint
                    .IsLimitOn = source.BwPrint.IsLimitOn
                    .IsPrint = source.BwPrint.IsPrint
                    .Limit = source.BwPrint.Limit
                End With
                '　カラープリント
                With .ColorPrint
                    .IsLimitOn = source.ColorPrint.IsLimitOn
                    .IsPrint = source.ColorPrint.IsPrint
                    .Limit = source.ColorPrint.Limit
                End With
                '　カラー送信
                With .ColorSend
                    .IsSend = source.ColorSend.IsSend
                End With
                '　ボックス登録数
                With .BoxNumberLimit
                    .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                    .Limit = source.BoxNumberLimit.Limit
                    ' Both pairs, IsLimitOn/Limit and LimitOn/LimitValue, are copied independently
                    ' of each other; neither pair is derived from the other.
                    .LimitOn = source.BoxNumberLimit.LimitOn
                    .LimitValue = source.BoxNumberLimit.LimitValue
                End With
            End With
            Return dest
        End Function

        ''' <summary>
        ''' Copies the counter type and its count into dest, creating it when it is Nothing and
        ''' returning the same object. source has no Nothing check.
        ''' </summary>
        Public Shared Function ConvertTypeCounter(ByVal source As CBaseV322.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As CBaseV30.Device.UserAuth.Parameter.CTypeCounter) As CBaseV30.Device.UserAuth.Parameter.CTypeCounter
            If dest Is Nothing Then
                dest = New CBaseV30.Device.UserAuth.Parameter.CTypeCounter()
            End If

            With dest
                .CounterType = source.CounterType
                .Count = source.Count
            End With
            Return dest
        End Function

        ''' <summary>
        ''' Copies the size code and its count into dest, creating it when it is Nothing and
        ''' returning the same object. source has no Nothing check.
        ''' </summary>
        Public Shared Function ConvertSizeCounter(ByVal source As CBaseV322.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As CBaseV30.Device.UserAuth.Parameter.CSizeCounter) As CBaseV30.Device.UserAuth.Parameter.CSizeCounter
            If dest Is Nothing Then
                dest = New CBaseV30.Device.UserAuth.Parameter.CSizeCounter()
            End If

            With dest
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With
            Return dest
        End Function
    End Class
End Namespace
