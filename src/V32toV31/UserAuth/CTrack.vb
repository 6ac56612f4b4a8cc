' Converts track data from V3.2 data objects into the matching V3.1 data objects. CreateCollection
' builds a new V3.1 collection, while MoveCollection writes V3.2 entries into existing V3.1
' entries that are marked Change or Delete. Both rely on ConvertItem, which passes the settings to
' ConvertTrackSetting and each counter entry to ConvertTypeCounter or ConvertSizeCounter. The edit
' flag is mapped through a shared common helper rather than copied. All members are Shared and
' keep no state between calls.
Imports DRADEVIO.bt.psa.v3

Namespace V32toV31.UserAuth
Public Class CTrack

#Region "Track Collectiongファンクション"
    ''' <summary>
    ''' Keeps the source order, and an empty source gives an empty collection. Because ConvertItem
    ''' is passed Nothing as the destination, every element in the result is a newly created V3.1
    ''' object.
    ''' </summary>
    Public Shared Function CreateCollection( _
                    ByVal sourceList As DataObjectV32.Device.UserAuth.CTrackInfoCollection _
                    ) As DataObjectV31.Device.UserAuth.CTrackInfoCollection

        Dim _destList As New DataObjectV31.Device.UserAuth.CTrackInfoCollection
        Dim objTrackInfoSource As DataObjectV32.Device.UserAuth.CTrackInfo
        For Each objTrackInfoSource In sourceList
            ' A source element that is Nothing makes ConvertItem return Nothing, and that Nothing
            ' is still added to the result.
            _destList.Add(ConvertItem(objTrackInfoSource, Nothing))
        Next
        Return _destList
    End Function

    ''' <summary>
    ''' Overwrites existing destination entries in place and returns how many were overwritten.
    ''' Nothing is written, and 0 is returned, unless at least one entry exists from intStartIndex
    ''' onward.
    ''' </summary>
    Public Shared Function MoveCollection( _
                    ByVal sourceList As DataObjectV32.Device.UserAuth.CTrackInfoCollection, _
                    ByRef destList As DataObjectV31.Device.UserAuth.CTrackInfoCollection, _
                    ByVal intStartIndex As Integer _
                    ) As Integer

        Dim i As Integer
        Dim arrDestIndex() As Integer = Nothing
        Dim cntDestIndex As Integer = 0
        Dim cntSourceIndex As Integer = 0

        With destList
            ' A start index past the last destination entry skips all work, so the destination is
            ' left unchanged and 0 is returned.
            If intStartIndex <= (.Count - 1) Then
                ' Collects, in ascending order, the destination indices whose flag is Change or
                ' Delete. For example, with flags None, Change, Add, Delete, Change at indices 0
                ' to 4 and a start index of 1, the collected indices are {1, 3, 4}.
                For i = intStartIndex To (.Count - 1)
                    Select Case .Item(i).EditFlag
                        Case DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Change, _
                            DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Delete
                            ' The array grows by one slot per match and stays Nothing when nothing
                            ' matches, which is why the loop below is guarded by cntDestIndex > 0.
                            ReDim Preserve arrDestIndex(cntDestIndex)
                            arrDestIndex(cntDestIndex) = i
                            cntDestIndex += 1
                    End Select
                Next

                If cntDestIndex > 0 Then
                    Dim objTrackInfoSource As DataObjectV32.Device.UserAuth.CTrackInfo
                    For Each objTrackInfoSource In sourceList
                        ' Source entries with any other flag, such as Delete, are skipped and do
                        ' not use up a destination slot.
                        Select Case objTrackInfoSource.EditFlag
                            Case DataObjectV32.Device.Common.CEnumDefine.EEditFlag.None, _
                                DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Add, _
                                DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Change
                                'V3.2で一覧にフラグが立っているものをV3.1側に渡す
                                If cntSourceIndex >= cntDestIndex Then Exit For
                                ' The n-th eligible source entry overwrites the entry at the n-th
                                ' collected index. With source flags Add, Delete, Change, None and
                                ' slots {1, 3, 4}, Add goes to 1, Change to 3 and None to 4.
                                ' ConvertItem writes into the existing object, so the returned
                                ' reference is not needed, and the overwritten entry's Change or
                                ' Delete flag is replaced by the mapped source flag.
                                ConvertItem(objTrackInfoSource, .Item(arrDestIndex(cntSourceIndex)))
                                cntSourceIndex += 1
                        End Select
                    Next
                End If
            End If
        End With

        ' The count can never exceed the number of collected slots. Surplus source entries are
        ' dropped, and slots with no source entry keep their old contents and flags.
        Return cntSourceIndex
    End Function
#End Region


#Region "Track Itemファンクション"

    ''' <summary>
    ''' A Nothing source returns Nothing at once and leaves dest untouched. dest is passed ByVal, so
    ''' when it is Nothing the new object reaches the caller only as the return value.
    ''' </summary>
    Public Shared Function ConvertItem( _
                        ByVal source As DataObjectV32.Device.UserAuth.CTrackInfo, _
                        ByVal dest As DataObjectV31.Device.UserAuth.CTrackInfo _
                        ) As DataObjectV31.Device.UserAuth.CTrackInfo

        If source Is Nothing Then Return Nothing

        If dest Is Nothing Then
            dest = New DataObjectV31.Device.UserAuth.CTrackInfo
        End If

        Dim i As Integer
        With dest
            ' Passing Nothing means a fresh V3.1 setting object always replaces whatever
            ' TrackSetting the destination already had.
            .TrackSetting = CTrack.ConvertTrackSetting( _
                                                 source.TrackSetting, _
                                                 Nothing)

            ' When the source has no counter, the destination's TrackCounter is not assigned. A
            ' reused destination therefore keeps its previous counter.
            If Not source.TrackCounter Is Nothing Then
                ' A new counter object is created and all five lists are rebuilt from scratch, so
                ' no old counter entries carry over. Each source list must exist; an empty one
                ' gives Count - 1 = -1, and its loop body is skipped.
                .TrackCounter = New DataObjectV31.Device.UserAuth.Parameter.CTrackCounter
                With .TrackCounter
                    .TrackID = source.TrackCounter.TrackID
                    .TrackType = source.TrackCounter.TrackType

                    'トータルカウンタリスト
                    i = 0
                    .TotalCounterList = New DataObjectV31.Device.UserAuth.Parameter.CTypeCounterCollection
                    For i = 0 To source.TrackCounter.TotalCounterList.Count - 1
                        .TotalCounterList.Add(CTrack.ConvertTypeCounter( _
                                                    source.TrackCounter.TotalCounterList(i), _
                                                    Nothing))
                    Next
                    'コピーカウンタリスト
                    .CopyCounterList = New DataObjectV31.Device.UserAuth.Parameter.CTypeCounterCollection
                    For i = 0 To source.TrackCounter.CopyCounterList.Count - 1
                        .CopyCounterList.Add(CTrack.ConvertTypeCounter( _
                                                    source.TrackCounter.CopyCounterList(i), _
                                                    Nothing))
                    Next
                    'プリントカウンタリスト
                    .PrintCounterList = New DataObjectV31.Device.UserAuth.Parameter.CTypeCounterCollection
                    For i = 0 To source.TrackCounter.PrintCounterList.Count - 1
                        .PrintCounterList.Add(CTrack.ConvertTypeCounter( _
                                                    source.TrackCounter.PrintCounterList(i), _
                                                    Nothing))
                    Next
                    'スキャンファックスカウンタリスト
                    .ScanFaxCounterList = New DataObjectV31.Device.UserAuth.Parameter.CTypeCounterCollection
                    For i = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                        .ScanFaxCounterList.Add(CTrack.ConvertTypeCounter( _
                                                    source.TrackCounter.ScanFaxCounterList(i), _
                                                    Nothing))
                    Next
                    'トータル用紙サイズカウンタリスト
                    .TotalSizeCounterList = New DataObjectV31.Device.UserAuth.Parameter.CSizeCounterCollection
                    For i = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                        .TotalSizeCounterList.Add(CTrack.ConvertSizeCounter( _
                                                    source.TrackCounter.TotalSizeCounterList(i), _
                                                    Nothing))
                    Next

                End With
            End If

            ' The V3.2 and V3.1 edit flags belong to different enum types, so the value goes
            ' through the common mapping helper rather than being assigned directly.
            .EditFlag = v4.DataConvertV401.UnityToUnity.V32toV31.Common.CCommon.GetEditFlag(source.EditFlag)

            .IsExecuteCounterClear = source.IsExecuteCounterClear

        End With

        Return dest
    End Function


    ''' <summary>
    ''' The V3.2 setting is read without a Nothing check, so it must not be Nothing. Because the
    ''' V3.1 argument is ByRef, a caller's Nothing variable receives the new object. ConvertItem
    ''' passes a literal Nothing, so it uses only the return value.
    ''' </summary>
    Public Shared Function ConvertTrackSetting( _
                        ByVal objV32TrackSetting As DataObjectV32.Device.UserAuth.Parameter.CTrackSetting, _
                        ByRef objV31TrackSetting As DataObjectV31.Device.UserAuth.Parameter.CTrackSetting _
                        ) As DataObjectV31.Device.UserAuth.Parameter.CTrackSetting

        If objV31TrackSetting Is Nothing Then
            objV31TrackSetting = New DataObjectV31.Device.UserAuth.Parameter.CTrackSetting
        End If

        With objV31TrackSetting
            .TrackID = objV32TrackSetting.TrackID
            .TrackType = objV32TrackSetting.TrackType
            .TrackName = objV32TrackSetting.TrackName
            .TrackInfo = objV32TrackSetting.TrackInfo
            .EnableTrackPassword = objV32TrackSetting.EnableTrackPassword
            .TrackPassword = objV32TrackSetting.TrackPassword

            ' Values are copied onto the V3.1 setting's existing TotalPrint, BwPrint, ColorPrint,
            ' ColorSend and BoxNumberLimit sub-objects; those sub-objects are not replaced.
            With .TotalPrint
                .Limit = objV32TrackSetting.TotalPrint.Limit
                .IsLimitOn = objV32TrackSetting.TotalPrint.IsLimitOn
            End With

            With .BwPrint
                .IsLimitOn = objV32TrackSetting.BwPrint.IsLimitOn
                .IsPrint = objV32TrackSetting.BwPrint.IsPrint
                .Limit = objV32TrackSetting.BwPrint.Limit
            End With

            With .ColorPrint
                .IsLimitOn = objV32TrackSetting.ColorPrint.IsLimitOn
                .IsPrint = objV32TrackSetting.ColorPrint.IsPrint
                .Limit = objV32TrackSetting.ColorPrint.Limit
            End With

            With .ColorSend
                .IsSend = objV32TrackSetting.ColorSend.IsSend
            End With
            ' Both flag/value pairs, IsLimitOn/Limit and LimitOn/LimitValue, are copied unchanged,
            ' with no reconciliation between them.
            With .BoxNumberLimit
                .IsLimitOn = objV32TrackSetting.BoxNumberLimit.IsLimitOn
                .Limit = objV32TrackSetting.BoxNumberLimit.Limit
                .LimitOn = objV32TrackSetting.BoxNumberLimit.LimitOn
                .LimitValue = objV32TrackSetting.BoxNumberLimit.LimitValue
            End With

        End With
        Return objV31TrackSetting
    End Function

    ''' <summary>
    ''' Like the other item converters, this reads the V3.2 counter without a Nothing check, and it
    ''' creates the V3.1 counter only when the one passed in is Nothing.
    ''' </summary>
    Public Shared Function ConvertTypeCounter( _
                    ByVal objV32TrackTypeCounter As DataObjectV32.Device.UserAuth.Parameter.CTypeCounter, _
                    ByRef objV31TrackTypeCounter As DataObjectV31.Device.UserAuth.Parameter.CTypeCounter _
                    ) As DataObjectV31.Device.UserAuth.Parameter.CTypeCounter

        If objV31TrackTypeCounter Is Nothing Then
            objV31TrackTypeCounter = New DataObjectV31.Device.UserAuth.Parameter.CTypeCounter
        End If

        With objV31TrackTypeCounter
            .CounterType = objV32TrackTypeCounter.CounterType
            .Count = objV32TrackTypeCounter.Count
        End With

        Return objV31TrackTypeCounter
    End Function
    ''' <summary>
    ''' Copies the size code and count as they are. ConvertItem always passes Nothing here, so each
    ''' call creates a new V3.1 size counter.
    ''' </summary>
    Public Shared Function ConvertSizeCounter( _
                    ByVal objV32TrackSizeCounter As DataObjectV32.Device.UserAuth.Parameter.CSizeCounter, _
                    ByRef objV31TrackSizeCounter As DataObjectV31.Device.UserAuth.Parameter.CSizeCounter _
                    ) As DataObjectV31.Device.UserAuth.Parameter.CSizeCounter

        If objV31TrackSizeCounter Is Nothing Then
            objV31TrackSizeCounter = New DataObjectV31.Device.UserAuth.Parameter.CSizeCounter
        End If

        With objV31TrackSizeCounter
            .SizeCode = objV32TrackSizeCounter.SizeCode
            .Count = objV32TrackSizeCounter.Count
        End With

        Return objV31TrackSizeCounter
    End Function

#End Region
End Class
End Namespace
