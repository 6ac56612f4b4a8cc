' Converts user-auth track data from the V34 data object model into the V322 model, field by
' field. CreateCollection builds a fresh V322 collection by passing each source track through
' ConvertItem. ConvertItem builds the track setting with ConvertTrackSetting and rebuilds every
' counter list with ConvertTypeCounter or ConvertSizeCounter. MoveCollection instead writes source
' tracks onto existing destination entries whose edit flag is Add or Delete, pairing them in
' order. Each Convert method creates a destination object when given Nothing and otherwise
' overwrites the one passed in.
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V34toV322.Common

Namespace V34toV322.UserAuth

    '******************************************************************************************
    ''' <summary>
    ''' 追加MIUトラック情報のディープコピークラス
    ''' </summary>
    '******************************************************************************************
    Public Class CTrack

#Region "作成メソッド"
        '******************************************************************************************
        ''' <summary>
        ''' ディープコピーコレクション作成メソッド
        ''' </summary>
        ''' <param name="sourceList">コピー元コレクション</param>
        ''' <returns>コピー先コレクション</returns>
        '******************************************************************************************
        Public Shared Function CreateCollection(ByVal [sourceList] As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CTrackInfoCollection) _
                                                As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfoCollection
            ' A new collection is built, so the result shares no collection object with
            ' sourceList.
            Dim [destList] As New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfoCollection()

            For Each [track] As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CTrackInfo In sourceList

                ' A Nothing source item makes ConvertItem return Nothing, and that Nothing is
                ' added as is, so the result keeps the source count and order.
                [destList].Add(ConvertItem([track], Nothing))
            Next

            Return [destList]
        End Function

        '******************************************************************************************
        ''' <summary>
        ''' Editflag有の情報をコピー
        ''' </summary>
        ''' <param name="sourceList">コピー元コレクション</param>
        ''' <returns>コピー先副本コレクション</returns>
        '******************************************************************************************
        Public Shared Function MoveCollection(ByVal [sourceList] As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CTrackInfoCollection, _
                                                     ByRef [destList] As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfoCollection, _
                                                     ByVal [intStartIndex] As Integer) As Integer
            ' i walks destList, j counts the slots found, lst holds their indexes and k counts the
            ' slots written.
            Dim i As Integer
            Dim j As Integer
            Dim lst() As Integer = Nothing

            j = 0
            Dim k As Integer = 0

            ' Nothing is scanned or changed, and 0 is returned, unless intStartIndex is below
            ' destList.Count. With Count 5, start 3 scans indexes 3 and 4, while start 4 scans
            ' index 4.
            If intStartIndex <= destList.Count - 1 Then
                For i = intStartIndex To destList.Count - 1
                    ' Only destination entries flagged Add or Delete become slots; entries with
                    ' any other flag are left untouched.
                    Select Case destList.Item(i).EditFlag
                        Case DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Add, _
                                DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Delete
                        Case Else
                            Continue For
                    End Select

                    ' ReDim Preserve grows lst by one element per slot and keeps the indexes
                    ' already stored; because lst starts as Nothing, the first hit creates a
                    ' one-element array.
                    ReDim Preserve lst(j)
                    lst(j) = i
                    j = j + 1
                Next

                ' With no slot found, sourceList is not walked at all and 0 is returned.
                If j > 0 Then
                    ' Source entries flagged Add, Normal or Update fill the slots in lst in order.
                    ' Such entries beyond the j slots are not written.
                    For Each track As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CTrackInfo In [sourceList]
                        ' Source entries with any other flag, such as Delete, use no slot. For
                        ' example, slots {2, 4} and source flags Update, Delete, Normal, Add give
                        ' Update to index 2 and Normal to index 4, skip Delete, and stop before
                        ' Add.
                        Select Case track.EditFlag
                            Case DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Add, _
                                DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Normal, _
                                DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Update
                                ' The walk stops once every slot is filled, so later source
                                ' entries are ignored.
                                If k >= j Then Exit For
                                ' The return value is discarded; the entry already in destList is
                                ' filled in, including its EditFlag, so a slot no longer keeps its
                                ' Add or Delete flag.
                                CTrack.ConvertItem(track, destList.Item(lst(k)))
                                k = k + 1
                        End Select
                    Next
                End If
            End If
            ' k is the number of destination entries overwritten and never exceeds j.
            Return k
        End Function



        ''' <summary>
        ''' Copies one V34 track into a V322 track, creating the target when dest is Nothing, and
        ''' returns that target.
        ''' </summary>
        Public Overloads Shared Function ConvertItem(ByVal [source] As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CTrackInfo, _
                                                     ByVal [dest] As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfo) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfo

            ' A Nothing source returns Nothing and leaves any given dest unchanged.
            If source Is Nothing Then
                Return Nothing
            End If

            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfo()
            End If

            With dest
                ' Because Nothing is passed, a new setting object is always built, replacing any
                ' setting the dest already held.
                .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)

                ' ----- コレクションのコピー ----- >>>>>

                If (source.TrackCounter IsNot Nothing) Then
                    ' Only runs when the source has a counter; otherwise the dest keeps whatever
                    ' TrackCounter it already had, which matters when MoveCollection reuses an
                    ' existing entry.
                    .TrackCounter = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTrackCounter()
                    With .TrackCounter
                        .TrackID = source.TrackCounter.TrackID
                        .TrackType = source.TrackCounter.TrackType

                        Dim i As Integer = 0
                        ' Each list is created anew, so earlier entries in a reused dest are
                        ' dropped; every source list must be non-Nothing because its Count is
                        ' read.
                        .TotalCounterList = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For i = 0 To source.TrackCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList.Item(i), Nothing))
                        Next

                        .CopyCounterList = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For i = 0 To source.TrackCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList.Item(i), Nothing))
                        Next

                        .PrintCounterList = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For i = 0 To source.TrackCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList.Item(i), Nothing))
                        Next

                        .ScanFaxCounterList = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For i = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList.Item(i), Nothing))
                        Next

                        ' Size counters go through ConvertSizeCounter, while the four lists above
                        ' go through ConvertTypeCounter.
                        .TotalSizeCounterList = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounterCollection()
                        For i = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList.Item(i), Nothing))
                        Next

                    End With

                End If
                ' ----- コレクションのコピー ----- <<<<<

                .EditFlag = CCommon.GetEditFlag(source.EditFlag)
                ' The edit flag set just above goes through CCommon.GetEditFlag because V34 and
                ' V322 each define their own EEditFlag enum, whereas this value is copied
                ' unchanged.
                .IsExecuteCounterClear = source.IsExecuteCounterClear
            End With

            ' Returns the dest that was passed in, or the new one made above.
            Return dest

        End Function

        '******************************************************************************************
        ''' <summary>
        ''' トラック情報のディープコピー創作メソッド
        ''' </summary>
        ''' <param name="source">コピー元オブジェクト</param>
        ''' <returns>コピー先オブジェクト</returns>
        '******************************************************************************************
        Public Shared Function ConvertTrackSetting(ByVal [source] As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTrackSetting, _
                                                   ByRef [dest] As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTrackSetting) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTrackSetting
            ' dest is ByRef, so a newly created object also replaces the caller's variable; source
            ' has no Nothing check and must be set.
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTrackSetting()
            End If

            With dest
                .TrackID = [source].TrackID
                .TrackType = [source].TrackType
                .TrackName = [source].TrackName
                .TrackInfo = [source].TrackInfo
                .EnableTrackPassword = [source].EnableTrackPassword
                .TrackPassword = [source].TrackPassword

                ' These With blocks write into the sub-objects dest already holds, so TotalPrint
                ' and the others must be non-Nothing on both source and dest. TotalPrint takes
                ' only its limit and switch.
                With .TotalPrint
                    .Limit = [source].TotalPrint.Limit
                    .IsLimitOn = [source].TotalPrint.IsLimitOn
                End With

                With .BwPrint
                    .IsLimitOn = [source].BwPrint.IsLimitOn
                    .IsPrint = [source].BwPrint.IsPrint
                    .Limit = [source].BwPrint.Limit
                End With

                With .ColorPrint
                    .IsLimitOn = [source].ColorPrint.IsLimitOn
                    .IsPrint = [source].ColorPrint.IsPrint
                    .Limit = [source].ColorPrint.Limit
                End With

                ' ColorSend carries only the IsSend switch.
                With .ColorSend
                    .IsSend = [source].ColorSend.IsSend
                End With

                ' Both limit pairs, IsLimitOn with Limit and LimitOn with LimitValue, are copied.
                With .BoxNumberLimit
                    .IsLimitOn = [source].BoxNumberLimit.IsLimitOn
                    .Limit = [source].BoxNumberLimit.Limit
                    .LimitOn = [source].BoxNumberLimit.LimitOn
                    .LimitValue = [source].BoxNumberLimit.LimitValue
                End With
            End With

            Return dest

        End Function

        '******************************************************************************************
        ''' <summary>
        ''' CTypeCounter型のディープコピー作成メソッド
        ''' </summary>
        ''' <param name="source">コピー元オブジェクト</param>
        ''' <returns>コピー先オブジェクト</returns>
        '******************************************************************************************
        Public Shared Function ConvertTypeCounter(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounter, _
                                                  ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter

            ' Same ByRef pattern as ConvertTrackSetting; a Nothing dest is replaced by a new
            ' counter, and source must be set.
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter()
            End If
            With dest
                .CounterType = source.CounterType
                .Count = source.Count
            End With

            Return dest

        End Function

        '******************************************************************************************
        ''' <summary>
        ''' CSizeCounter型のディープコピー作成メソッド
        ''' </summary>
        ''' <param name="source">コピー元オブジェクト</param>
        ''' <returns>コピー先オブジェクト</returns>
        '******************************************************************************************
        Public Shared Function ConvertSizeCounter(ByVal [source] As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CSizeCounter, _
                                                  ByRef [dest] As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter

            ' A Nothing dest is replaced by a new size counter, which also reaches the caller
            ' through ByRef.
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter()
            End If
            ' Only SizeCode and Count are carried over.
            With dest
                .SizeCode = [source].SizeCode
                .Count = [source].Count
            End With

            Return dest

        End Function

#End Region

    End Class
End Namespace
