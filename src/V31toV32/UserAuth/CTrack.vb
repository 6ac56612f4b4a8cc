' Converts user-authentication track records from the V31 data objects to the V32 ones.
' CreateCollection builds a new V32 collection from a V31 one, converting each item through
' ConvertItem. MoveCollection instead overwrites existing V32 entries, pairing the destination
' entries flagged ADD or UPDATE with the source items flagged DEFAULT, ADD or UPDATE, in order.
' ConvertItem copies the setting through ConvertTrackSetting and rebuilds the counter lists
' through ConvertTypeCounter and ConvertSizeCounter. All functions are Shared and the class holds
' no fields, so calls share no state.
Option Strict On
Option Explicit On
Option Infer Off

Namespace V31toV32.UserAuth
    Public Class CTrack

        ''' <summary>
        ''' 新規作成リストを作成する関数
        ''' </summary>
        ''' <param name="sourceList">変換元リスト</param>
        ''' <returns>変換後リスト</returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection( _
            ByVal sourceList As v3.DataObjectV31.Device.UserAuth.CTrackInfoCollection) As v3.DataObjectV32.Device.UserAuth.CTrackInfoCollection

            'データ生成
            Dim returnValue As New v3.DataObjectV32.Device.UserAuth.CTrackInfoCollection
            ' Nothing is passed as dest, so each source item becomes a new V32 object. A Nothing
            ' source item adds Nothing to the result, because ConvertItem returns Nothing for it.
            For Each item As v3.DataObjectV31.Device.UserAuth.CTrackInfo In sourceList
                'ソースに対して処理
                returnValue.Add(ConvertItem(item, Nothing))
            Next

            ' An empty source gives an empty collection, not Nothing.
            Return returnValue
        End Function

        ''' <summary>
        ''' リストアイテムコピー関数
        ''' </summary>
        ''' <param name="sourceList">変換元コレクション</param>
        ''' <param name="destList">変換先コレクション</param>
        ''' <param name="intStartIndex">出力先リストの開始インデックス</param>
        ''' <returns>出力元を参照した回数</returns>
        ''' <remarks></remarks>
        Public Shared Function MoveCollection( _
            ByVal sourceList As v3.DataObjectV31.Device.UserAuth.CTrackInfoCollection, _
            ByRef destList As v3.DataObjectV32.Device.UserAuth.CTrackInfoCollection, _
            ByVal intStartIndex As Integer) As Integer
            '追記・修正・削除リストインデックス 
            Dim i As Integer
            '追記・修正・削除数 
            Dim intUpdateCnt As Integer = 0
            '追記・修正・削除リストインデックス配列 
            Dim intUpdateList() As Integer = Nothing
            '変換元配列カウンタ 
            Dim intSourceCounter As Integer = 0

            '初期化
            With destList
                '追記・修正・削除リストのインデックス抽出
                If intStartIndex <= .Count - 1 Then
                    ' Reached only when intStartIndex is within destList; otherwise nothing is
                    ' changed and 0 is returned. This first pass records, in ascending order, the
                    ' indexes from intStartIndex onward that are to be filled. Example: start 2
                    ' and flags DEFAULT, ADD, DELETE, UPDATE at indexes 2 to 5 give intUpdateList
                    ' {3, 5} and intUpdateCnt 2.
                    For i = intStartIndex To .Count - 1
                        '追記・修正・削除判定
                        Select Case .Item(i).EditFlag
                            ' Only ADD and UPDATE entries are collected. Every other flag, DELETE
                            ' included, falls to Case Else and that entry is left as it is.
                            Case v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.ADD, _
                                 v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.UPDATE
                                '配列拡張 
                                ReDim Preserve intUpdateList(intUpdateCnt)
                                '追記・修正・削除デバイスインデックス格納 
                                intUpdateList(intUpdateCnt) = i
                                '追記・修正・削除数インクリメント 
                                intUpdateCnt += 1
                            Case Else
                                'なにもしない
                        End Select
                    Next

                    '追記・修正・削除要素が存在する場合、レコード変換/格納処理
                    If intUpdateCnt > 0 Then
                        '退避したインデックスを参照し対象レコード取得·変換格納 
                        For Each item As v3.DataObjectV31.Device.UserAuth.CTrackInfo In sourceList
                            ' This second pass walks the source in order and pairs the n-th source
                            ' item flagged DEFAULT, ADD or UPDATE with the n-th collected index.
                            ' DELETE items take no slot. Continuing the example, source flags
                            ' DELETE, DEFAULT, ADD, UPDATE convert source item 1 into dest(3) and
                            ' item 2 into dest(5), then exit before item 3.
                            Select Case item.EditFlag
                                Case v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.DEFAULT, _
                                     v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.ADD, _
                                     v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.UPDATE

                                    'デフォルト、新規追加、更新の場合
                                    'データレコードコピー
                                    If intSourceCounter >= intUpdateCnt Then Exit For
                                    ' ConvertItem fills the existing destination object in place,
                                    ' so its return value is not needed here. It also overwrites
                                    ' that entry's EditFlag with the mapped source flag.
                                    ConvertItem(item, destList(intUpdateList(intSourceCounter)))
                                    ' When there are fewer eligible source items than collected
                                    ' slots, the later slots stay unchanged. The returned count
                                    ' tells the caller how many slots were filled.
                                    intSourceCounter += 1
                                Case v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.DELETE
                                    'なにもしない 
                            End Select
                        Next
                    End If
                Else
                    '追記・修正・削除要素なし
                End If
            End With

            '戻り値
            Return intSourceCounter
        End Function


        ''' <summary>
        ''' 各情報へのコピー処理
        ''' </summary>
        ''' <param name="source">個別情報</param>
        ''' <param name="dest">変換後オブジェクト</param>
        ''' <returns>メモリオブジェクト</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem( _
            ByVal source As v3.DataObjectV31.Device.UserAuth.CTrackInfo, _
            ByVal dest As v3.DataObjectV32.Device.UserAuth.CTrackInfo) As v3.DataObjectV32.Device.UserAuth.CTrackInfo

            '変換元がNothingの場合、変換先にNothingを設定
            If source Is Nothing Then
                ' A supplied dest is left untouched here, but the caller still receives Nothing.
                Return Nothing
            End If

            '変換先オブジェクトが生成されていない場合、生成 
            If dest Is Nothing Then
                ' dest is ByVal, so an object created here reaches the caller only through the
                ' return value. A passed-in dest is filled in place and returned as well.
                dest = New v3.DataObjectV32.Device.UserAuth.CTrackInfo
            End If

            ' TrackSetting is always rebuilt as a new object, because Nothing is passed to
            ' ConvertTrackSetting. This replaces any setting that dest already held.
            With dest
                'トラック情報取得
                .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)

                'トラックカウンタ取得
                If Not source.TrackCounter Is Nothing Then
                    ' When source.TrackCounter is Nothing, dest keeps whatever TrackCounter it
                    ' already had, which is Nothing for a newly created dest. Otherwise a new
                    ' counter replaces it.
                    .TrackCounter = New v3.DataObjectV32.Device.UserAuth.Parameter.CTrackCounter
                    With .TrackCounter
                        .TrackID = source.TrackCounter.TrackID
                        .TrackType = source.TrackCounter.TrackType

                        Dim i As Integer = 0
                        ' Each counter list is created anew and filled in source order, so a
                        ' reused dest never keeps old counters. An empty source list gives an
                        ' empty list. A Nothing source list cannot be counted.
                        .TotalCounterList = New v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.TrackCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add( _
                                ConvertTypeCounter(source.TrackCounter.TotalCounterList(i), Nothing))
                        Next

                        .CopyCounterList = New v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.TrackCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add( _
                                ConvertTypeCounter(source.TrackCounter.CopyCounterList(i), Nothing))
                        Next

                        .PrintCounterList = New v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.TrackCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add( _
                                ConvertTypeCounter(source.TrackCounter.PrintCounterList(i), Nothing))
                        Next

                        .ScanFaxCounterList = New v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add( _
                                ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(i), Nothing))
                        Next

                        ' Size counters use their own collection type and ConvertSizeCounter,
                        ' unlike the four type-counter lists above.
                        .TotalSizeCounterList = New v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounterCollection
                        For i = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add( _
                                ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(i), Nothing))
                        Next
                    End With
                End If

                ' The two versions define separate EEditFlag enums, so the V31 value is mapped
                ' through the shared GetEditFlag helper.
                .EditFlag = v4.DataConvertV401.UnityToUnity.V31toV32.Common.CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear
            End With

            Return dest
        End Function


        ''' <summary>
        ''' トラック情報コピー処理
        ''' </summary>
        Public Shared Function ConvertTrackSetting( _
                   ByVal source As v3.DataObjectV31.Device.UserAuth.Parameter.CTrackSetting, _
                   ByRef dest As v3.DataObjectV32.Device.UserAuth.Parameter.CTrackSetting) As v3.DataObjectV32.Device.UserAuth.Parameter.CTrackSetting
            ' dest is ByRef, so an object created here is written back to the caller's variable as
            ' well as returned. source is read with no Nothing check, so it must not be Nothing.
            If dest Is Nothing Then
                dest = New v3.DataObjectV32.Device.UserAuth.Parameter.CTrackSetting
            End If

            With dest
                .TrackID = source.TrackID
                .TrackType = source.TrackType
                .TrackName = source.TrackName
                .TrackInfo = source.TrackInfo
                .EnableTrackPassword = source.EnableTrackPassword
                .TrackPassword = source.TrackPassword

                ' The nested groups from here to BoxNumberLimit are written member by member, not
                ' assigned. Both the V32 setting and the source must therefore already hold
                ' non-Nothing instances of each group.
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

                ' Both the IsLimitOn/Limit pair and the LimitOn/LimitValue pair are copied across
                ' unchanged.
                With .BoxNumberLimit
                    .IsLimitOn = source.BoxNumberLimit.IsLimitOn()
                    .Limit = source.BoxNumberLimit.Limit()
                    .LimitOn = source.BoxNumberLimit.LimitOn()
                    .LimitValue = source.BoxNumberLimit.LimitValue()
                End With
            End With

            Return dest

        End Function

        ''' <summary>
        ''' タイプ別カウンタのコピー処理
        ''' </summary>
        ''' <param name="source">変換元</param>
        ''' <param name="dest">変換後</param>
        ''' <returns>変換後</returns>
        Public Shared Function ConvertTypeCounter(ByVal source As v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounter, _
                                                  ByRef dest As v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter) As v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter

            ' A Nothing dest is created and handed back through both the ByRef parameter and the
            ' return value. ConvertItem always passes Nothing, so each counter it builds is a new
            ' object.
            If dest Is Nothing Then
                dest = New v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter
            End If
            ' Only CounterType and Count are copied, so source must not be Nothing.
            With dest
                .CounterType = source.CounterType
                .Count = source.Count
            End With
            Return dest
        End Function

        ''' <summary>
        ''' サイズ別カウンタのコピー処理
        ''' </summary>
        ''' <param name="source">変換元</param>
        ''' <param name="dest">変換後</param>
        ''' <returns>変換後</returns>
        Public Shared Function ConvertSizeCounter(ByVal source As v3.DataObjectV31.Device.UserAuth.Parameter.CSizeCounter, _
                                                  ByRef dest As v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter) As v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter

            ' This follows the same pattern as ConvertTypeCounter, with a new object when dest is
            ' Nothing and a ByRef write-back.
            If dest Is Nothing Then
                dest = New v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter
            End If
            ' Only SizeCode and Count are copied, so source must not be Nothing.
            With dest
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With
            Return dest
        End Function

    End Class
End Namespace
