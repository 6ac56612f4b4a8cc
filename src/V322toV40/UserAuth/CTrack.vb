' Converts user-authentication track records from the V322 data objects into their V40
' counterparts. CreateCollection builds a new V40 collection by passing each source item to
' ConvertItem. MoveCollection instead overwrites existing V40 items in place, choosing targets
' from a start index onward by their edit flag. ConvertItem copies the track setting through
' ConvertTrackSetting and rebuilds each counter list through ConvertTypeCounter and
' ConvertSizeCounter. Each Convert function allocates its destination when given Nothing, so the
' same code serves both creating and overwriting.
Imports DRADEVIO.bt.psa.v4.DataObjectV322
Imports DRADEVIO.bt.psa.v4.DataObjectV40

Namespace V322toV40.UserAuth
    ''' <summary>
    ''' Holds only Shared functions and no fields, so calls share no state and can be made in any
    ''' order.
    ''' </summary>
    Public Class CTrack

#Region "作成メソッド"
        ''' <summary>
        '''  CTrackInfoCollectionオブジェクト作成処理 
        ''' </summary>
        ''' <param name="sourceList">変換元CTrackInfoCollectionオブジェクト</param>
        ''' <returns>作成したCTrackInfoCollectionオブジェクト</returns>
        Public Shared Function CreateCollection( _
                      ByVal sourceList As DataObjectV322.Device.UserAuth.CTrackInfoCollection) _
                      As DataObjectV40.Device.UserAuth.CTrackInfoCollection

            ' Starts empty, so an empty sourceList yields an empty collection.
            Dim retList As DataObjectV40.Device.UserAuth.CTrackInfoCollection _
            = New  _
            DataObjectV40.Device.UserAuth.CTrackInfoCollection()

            For Each work As DataObjectV322.Device.UserAuth.CTrackInfo In sourceList
                ' Passing Nothing as dest makes ConvertItem allocate a fresh item, and every
                ' source item is converted whatever its edit flag. A Nothing source item makes
                ' ConvertItem return Nothing, and that Nothing is what gets added.
                retList.Add(ConvertItem(work, Nothing))
            Next
            Return retList

        End Function

#End Region

#Region "移送処理"
        ''' <summary>
        ''' 移送元の値で移送先項目の値を上書きする
        ''' </summary>
        ''' <param name="sourceList">移送元オブジェクト</param>
        ''' <param name="destList">移送先オブジェクト</param>
        ''' <param name="intStartIndex">移送元オブジェクト参照中のDestオブジェクトのStartIndex</param>
        ''' <returns>移送した件数</returns>
        Public Shared Function MoveCollection(ByVal sourceList As DataObjectV322.Device.UserAuth.CTrackInfoCollection, _
                                              ByRef destList As DataObjectV40.Device.UserAuth.CTrackInfoCollection, _
                                              ByVal intStartIndex As Integer) _
                                              As Integer
            ' Loop counter for the scan of destList.
            Dim i As Integer
            ' Number of target indices collected into arrTgtNo.
            Dim intCnt As Integer
            ' Indices of destList items that may be overwritten, in ascending order; it stays
            ' Nothing when none qualify.
            Dim arrTgtNo() As Integer = Nothing

            intCnt = 0
            ' Counts items actually written and becomes the return value.
            Dim intIndex As Integer = 0

            With destList
                ' Runs only when intStartIndex is at or below the last index of destList. Otherwise
                ' nothing is overwritten and 0 is returned.
                If (intStartIndex <= .Count - 1) Then
                    ' Example: with Count 5, intStartIndex 2 and flags Modify, New, None at
                    ' indices 2 to 4, arrTgtNo becomes {2, 4} and intCnt becomes 2.
                    For i = intStartIndex To .Count - 1
                        ' The empty Modify and None branches fall through to the recording step
                        ' below, while any other flag skips the item.
                        Select Case .Item(i).EditFlag
                            Case Is = DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Modify
                            Case Is = DataObjectV40.Device.Common.CEnumDefine.EEditFlag.None
                            Case Else
                                Continue For
                        End Select
                        ' Grows the array by one slot per match, keeping the indices already
                        ' stored.
                        ReDim Preserve arrTgtNo(intCnt)
                        arrTgtNo(intCnt) = i
                        intCnt = intCnt + 1
                    Next
                    ' With no targets the source list is never read and 0 is returned.
                    If intCnt > 0 Then
                        ' Source items flagged New_ are skipped, and each Delete, Modify or None
                        ' item overwrites the next target in order. Example: with targets at 2 and
                        ' 4 and source flags None, New_, Modify, the first goes to item 2, the
                        ' third goes to item 4, and 2 is returned. Such items beyond the targets
                        ' are not written.
                        For Each work As DataObjectV322.Device.UserAuth.CTrackInfo In sourceList
                            Select Case work.EditFlag
                                ' An empty branch, so New_ items pass through without consuming a
                                ' target index.
                                Case Is = DataObjectV322.Device.Common.CEnumDefine.EEditFlag.New_
                                Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Delete, _
                                     DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Modify, _
                                     DataObjectV322.Device.Common.CEnumDefine.EEditFlag.None
                                    'Additionそのままコピー
                                    If intIndex >= intCnt Then Exit For
                                    ' Because dest is an existing item, ConvertItem writes into it
                                    ' in place, and its return value is not needed.
                                    ConvertItem(work, .Item(arrTgtNo(intIndex)))
                                    intIndex = intIndex + 1
                            End Select
                        Next

                    End If
                End If
            End With
            ' Can be less than intCnt when the source has fewer non-New_ items than there are
            ' targets. It is never more than intCnt.
            Return intIndex
        End Function
#End Region

#Region "個別クラスの変換"

        ''' <summary>
        '''  CTrackInfoオブジェクト変換処理
        ''' </summary>
        ''' <param name="source">変換元オブジェクト</param>
        ''' <param name="dest">変換先オブジェクト</param>
        ''' <returns>変換先オブジェクト</returns>
        Public Shared Function ConvertItem(ByVal source As DataObjectV322.Device.UserAuth.CTrackInfo, _
                                           ByVal dest As DataObjectV40.Device.UserAuth.CTrackInfo _
                                           ) As DataObjectV40.Device.UserAuth.CTrackInfo
            ' A Nothing source returns Nothing and leaves any given dest untouched.
            If source Is Nothing Then Return Nothing
            ' dest is ByVal here, so a newly created item reaches the caller only through the
            ' return value.
            If dest Is Nothing Then dest = New DataObjectV40.Device.UserAuth.CTrackInfo

            Dim intCnt As Integer

            With dest
                ' Always replaces dest.TrackSetting with a newly built object rather than updating
                ' the old one. source.TrackSetting must not be Nothing, because
                ' ConvertTrackSetting reads its members directly.
                .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)

                ' When the source has no counter, dest.TrackCounter is left as it was, so a reused
                ' dest keeps its previous counter.
                If source.TrackCounter IsNot Nothing Then
                    ' A new counter object replaces any existing one, so no counter entries from a
                    ' reused dest survive.
                    .TrackCounter = New DataObjectV40.Device.UserAuth.Parameter.CTrackCounter
                    With .TrackCounter
                        .TrackID = source.TrackCounter.TrackID
                        .TrackType = source.TrackCounter.TrackType
                        intCnt = 0
                        ' Each list is rebuilt in source index order, and an empty source list
                        ' gives an empty list. Each source list must exist, since its Count is
                        ' read.
                        .TotalCounterList = New DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intCnt = 0 To source.TrackCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList.Item(intCnt), Nothing))
                        Next
                        .CopyCounterList = New DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intCnt = 0 To source.TrackCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList.Item(intCnt), Nothing))
                        Next
                        .PrintCounterList = New DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intCnt = 0 To source.TrackCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList.Item(intCnt), Nothing))
                        Next
                        .ScanFaxCounterList = New DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intCnt = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList.Item(intCnt), Nothing))
                        Next
                        ' The size list holds CSizeCounter items, unlike the four lists above,
                        ' which hold CTypeCounter items.
                        .TotalSizeCounterList = New DataObjectV40.Device.UserAuth.Parameter.CSizeCounterCollection
                        For intCnt = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList.Item(intCnt), Nothing))
                        Next
                    End With
                End If
                ' The V322 and V40 edit flags are different enum types, so the value is mapped
                ' through GetEditFlag rather than assigned directly.
                .EditFlag = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV40.Common.CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear
            End With
            Return dest
        End Function

        ''' <summary>
        '''  CTrackSettingオブジェクト変換処理
        ''' </summary>
        ''' <param name="source">変換元オブジェクト</param>
        ''' <param name="dest">変換先オブジェクト</param>
        ''' <returns>変換先オブジェクト</returns>
        Public Shared Function ConvertTrackSetting(ByVal source As DataObjectV322.Device.UserAuth.Parameter.CTrackSetting, _
                                                   ByRef dest As DataObjectV40.Device.UserAuth.Parameter.CTrackSetting _
                                                   ) As DataObjectV40.Device.UserAuth.Parameter.CTrackSetting
            ' dest is ByRef, so an object created here is also written back to the caller's
            ' variable as well as returned.
            If dest Is Nothing Then dest = New DataObjectV40.Device.UserAuth.Parameter.CTrackSetting

            With dest
                ' source must not be Nothing, since its members are read without a check.
                .TrackID = source.TrackID
                .TrackType = source.TrackType
                .TrackName = source.TrackName
                .TrackInfo = source.TrackInfo
                .EnableTrackPassword = source.EnableTrackPassword
                .TrackPassword = source.TrackPassword
                ' The nested members TotalPrint, BwPrint, ColorPrint, ColorSend and BoxNumberLimit
                ' are updated in place, not created, so they must already exist on dest.
                ' TotalPrint carries only a limit and its switch, while BwPrint and ColorPrint
                ' also copy IsPrint.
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
                ' Copies both the Limit/IsLimitOn pair and the separate LimitValue/LimitOn pair,
                ' because each pair is a separate member.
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
        '''  CTypeCounterオブジェクト変換処理
        ''' </summary>
        ''' <param name="source">変換元オブジェクト</param>
        ''' <param name="dest">変換先オブジェクト</param>
        ''' <returns>変換先オブジェクト</returns>
        Public Shared Function ConvertTypeCounter(ByVal source As DataObjectV322.Device.UserAuth.Parameter.CTypeCounter, _
                                                  ByRef dest As DataObjectV40.Device.UserAuth.Parameter.CTypeCounter _
                                                  ) As DataObjectV40.Device.UserAuth.Parameter.CTypeCounter
            ' Only the counter type and its count are copied, and source must not be Nothing.
            If dest Is Nothing Then dest = New DataObjectV40.Device.UserAuth.Parameter.CTypeCounter

            With dest
                .CounterType = source.CounterType
                .Count = source.Count
            End With
            Return dest
        End Function

        ''' <summary>
        '''  CSizeCounterオブジェクト変換処理
        ''' </summary>
        ''' <param name="source">変換元オブジェクト</param>
        ''' <param name="dest">変換先オブジェクト</param>
        ''' <returns>変換先オブジェクト</returns>
        Public Shared Function ConvertSizeCounter(ByVal source As DataObjectV322.Device.UserAuth.Parameter.CSizeCounter, _
                                                  ByRef dest As DataObjectV40.Device.UserAuth.Parameter.CSizeCounter _
                                                  ) As DataObjectV40.Device.UserAuth.Parameter.CSizeCounter
            ' Only the size code and its count are copied, and source must not be Nothing.
            If dest Is Nothing Then dest = New DataObjectV40.Device.UserAuth.Parameter.CSizeCounter

            With dest
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With
            Return dest
        End Function


#End Region
    End Class

End Namespace
