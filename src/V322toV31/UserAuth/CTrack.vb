' Converts track records from the V322 user-auth data model into the V31 model. CreateCollection
' builds a new destination list by converting each source item. MoveCollection instead overwrites
' existing destination entries flagged ADD or INSERT, starting at a given index, and pairs them in
' order with source items flagged ADD, REPLACE or INSERT. ConvertItem copies the setting, rebuilds
' every counter list through ConvertTypeCounter and ConvertSizeCounter, and maps the edit flag
' through a shared helper. The primitive converters fill a destination that is passed in, or
' create one when it is Nothing.
Imports SrcAuth = DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth
Imports DestAuth = DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth
Imports SrcParam = DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter
Imports DestParam = DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter

Namespace V322toV31.UserAuth

    ''' <summary>
    ''' Every member is Shared and there are no fields, so calls need no instance and share no
    ''' state.
    ''' </summary>
    Public Class CTrack

#Region "台帳情報一覧"

        ''' <summary> 台帳情報一覧を生成します </summary>
        ''' <param name="sourceList">変換元台帳情報一覧</param>
        ''' <returns>生成した台帳情報一覧</returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection(ByVal sourceList As SrcAuth.CTrackInfoCollection) As DestAuth.CTrackInfoCollection

            Dim ret As New DestAuth.CTrackInfoCollection

            For Each item As SrcAuth.CTrackInfo In sourceList
                ' Passing Nothing makes ConvertItem create a fresh destination object for each
                ' item. A Nothing source entry converts to Nothing and is still added, so the
                ' result always has the same count as sourceList.
                ret.Add(ConvertItem(item, Nothing))
            Next

            Return ret

        End Function

        ''' <summary> 台帳情報一覧を上書きします </summary>
        ''' <param name="sourceList">変換元台帳情報一覧</param>
        ''' <param name="destList">変換先台帳情報一覧</param>
        ''' <returns>設定した台帳情報数</returns>
        ''' <remarks></remarks>
        Public Shared Function MoveCollection(ByVal sourceList As SrcAuth.CTrackInfoCollection, _
                ByRef destList As DestAuth.CTrackInfoCollection, _
                ByVal intStartIndex As Integer) As Integer

            ' The array grows by one slot per matching destination entry through ReDim Preserve.
            ' It stays Nothing when nothing matches, which is why the later loop is guarded by
            ' setCount.
            Dim setIndexArray As Integer() = Nothing
            Dim setCount As Integer = 0
            Dim cnt As Integer = 0
            With destList

                '追加・交換の対象項目を抽出し変換先インデックス番号をwork領域へ格納
                If intStartIndex <= (.Count - 1) Then
                    ' For example, with start 2 and flags ADD, none, INSERT, none, ADD at indices
                    ' 0 to 4, the collected indices are {2, 4} and setCount is 2.
                    For i As Integer = intStartIndex To .Count - 1
                        Select Case .Item(i).EditFlag
                            Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.ADD, _
                                    DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.INSERT
                                'work領域作成(追加・交換用)
                                ReDim Preserve setIndexArray(setCount)

                                setIndexArray(setCount) = i
                                setCount += 1

                            Case Else
                                '処理なし
                        End Select

                    Next
                    '変換先作成
                    If setCount > 0 Then
                        For Each Item As SrcAuth.CTrackInfo In sourceList
                            ' Conversion stops once every collected slot has been filled, so extra
                            ' qualifying source items are ignored. If fewer source items qualify,
                            ' the remaining slots keep their previous contents.
                            If cnt >= setCount Then Exit For
                            Select Case Item.EditFlag
                                ' Source REPLACE items count as well, even though destination
                                ' slots are matched on ADD and INSERT alone.
                                Case DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.ADD, _
                                        DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.REPLACE, _
                                        DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.INSERT

                                    ' The existing destination object is written into directly, so
                                    ' the return value is not needed. Its TrackSetting and, when
                                    ' present, its TrackCounter are replaced with new objects.
                                    ConvertItem(Item, .Item(setIndexArray(cnt)))

                                    cnt += 1

                                Case Else
                                    '処理なし
                            End Select
                        Next
                    End If
                End If
            End With

            ' This is the number of destination slots overwritten, which would be 2 in the example
            ' above if at least two source items qualify.
            Return cnt

        End Function

#End Region

#Region "台帳情報"

        ''' <summary> 台帳情報の変換 </summary>
        ''' <param name="source">変換元台帳情報</param>
        ''' <param name="dest">変換先台帳情報</param>
        ''' <returns>変換した台帳情報</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As SrcAuth.CTrackInfo, _
                ByVal dest As DestAuth.CTrackInfo) As DestAuth.CTrackInfo

            ' A Nothing source returns Nothing before dest is touched, and no new object is
            ' created in that case.
            If source Is Nothing Then
                Return Nothing
            End If

            If dest Is Nothing Then
                dest = New DestAuth.CTrackInfo
            End If

            Dim i As Integer
            ' TrackSetting is rebuilt as a new object on every call, because Nothing is passed as
            ' its destination.
            With dest

                '台帳設定
                .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)

                '台帳集計
                If source.TrackCounter IsNot Nothing Then

                    ' A fresh counter object replaces any earlier one, so its lists start empty.
                    ' When source.TrackCounter is Nothing, the TrackCounter already on dest is
                    ' left as it was.
                    .TrackCounter = New DestParam.CTrackCounter
                    With .TrackCounter

                        .TrackID = source.TrackCounter.TrackID
                        .TrackType = source.TrackCounter.TrackType

                        'Total回数
                        i = 0

                        .TotalCounterList = New DestParam.CTypeCounterCollection
                        ' Each source counter list must be non-Nothing. Each element is copied
                        ' into a new counter object, so dest shares no counter objects with
                        ' source.
                        For i = 0 To source.TrackCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList(i), Nothing))
                        Next

                        'Copy回数
                        .CopyCounterList = New DestParam.CTypeCounterCollection
                        For i = 0 To source.TrackCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList(i), Nothing))
                        Next

                        'Print回数
                        .PrintCounterList = New DestParam.CTypeCounterCollection
                        For i = 0 To source.TrackCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList(i), Nothing))
                        Next

                        'Scan / Fax回数
                        .ScanFaxCounterList = New DestParam.CTypeCounterCollection
                        For i = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(i), Nothing))
                        Next

                        'Total枚数
                        .TotalSizeCounterList = New DestParam.CSizeCounterCollection
                        For i = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(i), Nothing))
                        Next

                    End With

                End If

                '付加情報
                .EditFlag = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV31.Common.CCommon.GetEditFlag(source.EditFlag)
                ' The counter-clear request is copied unchanged. The edit flag above is translated
                ' between the two enum types by the shared helper.
                .IsExecuteCounterClear = source.IsExecuteCounterClear

            End With

            ' This is the same object the caller passed in when one was given, otherwise the newly
            ' created one.
            Return dest

        End Function

#End Region

#Region "プリミティブ"

        ''' <summary> 台帳設定の変換 </summary>
        ''' <param name="source">変換元台帳設定</param>
        ''' <param name="dest">変換先台帳設定</param>
        ''' <returns>変換先台帳設定</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTrackSetting(ByVal source As SrcParam.CTrackSetting, _
                ByRef dest As DestParam.CTrackSetting) As DestParam.CTrackSetting

            ' Because dest is ByRef, a newly created object is also assigned back to the caller's
            ' variable.
            If dest Is Nothing Then
                dest = New DestParam.CTrackSetting
            End If

            With dest

                .TrackID = source.TrackID
                .TrackType = source.TrackType
                .TrackName = source.TrackName
                .TrackInfo = source.TrackInfo

                .EnableTrackPassword = source.EnableTrackPassword
                .TrackPassword = source.TrackPassword

                ' The nested With blocks assign into the sub-objects dest already holds rather
                ' than replacing them. Both dest and source must therefore have TotalPrint,
                ' BwPrint, ColorPrint, ColorSend and BoxNumberLimit set.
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

                With .BoxNumberLimit

                    .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                    .Limit = source.BoxNumberLimit.Limit
                    ' BoxNumberLimit carries two separate pairs, IsLimitOn/Limit and
                    ' LimitOn/LimitValue, and all four values are copied independently.
                    .LimitOn = source.BoxNumberLimit.LimitOn
                    .LimitValue = source.BoxNumberLimit.LimitValue

                End With

            End With

            Return dest

        End Function

        ''' <summary> カウンタの変換 </summary>
        ''' <param name="source">変換元カウンタ</param>
        ''' <param name="dest">変換先カウンタ設定</param>
        ''' <returns>変換先カウンタ設定</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTypeCounter(ByVal source As SrcParam.CTypeCounter, ByRef dest As DestParam.CTypeCounter) As DestParam.CTypeCounter

            ' The same fill-or-create pattern applies here: a Nothing dest is replaced by a new
            ' counter and handed back through ByRef.
            If dest Is Nothing Then
                dest = New DestParam.CTypeCounter
            End If

            With dest

                ' The counter type and count are copied unchanged, with no mapping between the two
                ' models.
                .CounterType = source.CounterType
                .Count = source.Count

            End With

            Return dest

        End Function

        ''' <summary> 台帳用枚数カウンタ情報の変換 </summary>
        ''' <param name="source">変換元台帳用枚数カウンタ</param>
        ''' <param name="dest">変換先台帳用枚数カウンタ</param>
        ''' <returns>変換先台帳用枚数カウンタ</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertSizeCounter(ByVal source As SrcParam.CSizeCounter, ByRef dest As DestParam.CSizeCounter) As DestParam.CSizeCounter

            ' A Nothing dest gets a new size counter, which is returned and also assigned back
            ' through ByRef.
            If dest Is Nothing Then
                dest = New DestParam.CSizeCounter
            End If

            With dest

                ' The size code and count are copied unchanged between the two models.
                .SizeCode = source.SizeCode
                .Count = source.Count

            End With

            Return dest

        End Function

#End Region

    End Class

End Namespace
