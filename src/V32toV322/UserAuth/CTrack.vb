' Converts user-authentication track data from the V3.2 object model into the V3.22 model, one
' track record at a time. CreateCollection builds a new V3.22 collection from a V3.2 collection,
' while MoveCollection overwrites existing V3.22 records that are flagged as created or modified.
' Both hand each record to ConvertItem. ConvertItem rebuilds the track setting and counter
' sub-objects through ConvertTrackSetting, ConvertTypeCounter and ConvertSizeCounter, and it maps
' the edit flag. All members are Shared and keep no state between calls.
Namespace V32toV322.UserAuth
    ''' <summary>CTrack変換クラス</summary>
    ''' <remarks>バージョン毎に別々に作成してください。</remarks>
    Public Class CTrack

#Region "集約項目Collection変換"
        ''' <summary>
        ''' コレクション全体を変換　（上位から呼ばれています）
        ''' </summary>
        ''' <param name="sourceList">変換元(V3.2)</param>
        ''' <returns>新しい変換先オブジェクト(V3.22)</returns>
        ''' <remarks>上位から呼ばれています</remarks>
        Public Shared Function CreateCollection( _
        ByVal sourceList As v3.DataObjectV32.Device.UserAuth.CTrackInfoCollection) _
        As v4.DataObjectV322.Device.UserAuth.CTrackInfoCollection

            Dim destList As v4.DataObjectV322.Device.UserAuth.CTrackInfoCollection = New v4.DataObjectV322.Device.UserAuth.CTrackInfoCollection

            For Each item As v3.DataObjectV32.Device.UserAuth.CTrackInfo In sourceList
                ' Passing Nothing makes ConvertItem allocate a new V3.22 object for each
                ' non-Nothing item, so no destination record is shared with another collection.
                ' Items keep their source order, and an empty source yields an empty collection.
                destList.Add(ConvertItem(item, Nothing))
            Next

            Return destList
        End Function

        ''' <summary>
        ''' コレクション変換処理をマージする。
        ''' </summary>
        ''' <param name="sourceList">変換元（V3.2）</param>
        ''' <param name="destList">変換先（V3.22)</param>
        ''' <param name="intStartIndex">移送開始位置</param>
        ''' <returns>移送を行った要素数</returns>
        ''' <remarks>移送先の新規・更新レコードの位置に順に上書きする。移送を行った要素数を返す。</remarks>
        Public Shared Function MoveCollection( _
        ByVal sourceList As v3.DataObjectV32.Device.UserAuth.CTrackInfoCollection, _
        ByRef destList As v4.DataObjectV322.Device.UserAuth.CTrackInfoCollection, _
        ByVal intStartIndex As Integer) As Integer

            ' Holds, in ascending order, the indexes of destList records that may be overwritten.
            ' intCount is its length, and intMoveCounter is the next slot to fill, which also
            ' becomes the return value.
            Dim intDestIndexList() As Integer = Nothing
            Dim intCount As Integer = 0
            Dim intMoveCounter As Integer = 0

            '■ 移送先の要素をサーチする。
            '　編集モードのままレコードの上書きを行う。
            With destList
                ' Nothing is written and 0 is returned when intStartIndex is beyond the last
                ' index of destList.
                If intStartIndex <= .Count - 1 Then
                    ' Records before intStartIndex are never examined or written.
                    For i As Integer = intStartIndex To .Count - 1

                        Select Case .Item(i).EditFlag
                            Case v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Created, _
                            v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Modified
                                '新規レコード・既存レコードを上書きする場合
                                ReDim Preserve intDestIndexList(intCount)
                                ' The array grows by one element per matching record through ReDim
                                ' Preserve, which keeps the indexes already stored.
                                intDestIndexList(intCount) = i
                                intCount += 1

                        End Select
                    Next

                    ' When no Created or Modified record is found, sourceList is not read at all
                    ' and 0 is returned.
                    If intCount > 0 Then
                        ' Example: destList flags [Modified, Created, other, Modified] with
                        ' intStartIndex 1 give slots [1, 3]. Source flags [Created, other,
                        ' Canceled, Modified] then write source 0 into dest 1 and source 2 into
                        ' dest 3. Source 3 reaches the Exit For, and the method returns 2. Source
                        ' items with any other flag use up no slot.
                        For Each item As v3.DataObjectV32.Device.UserAuth.CTrackInfo In sourceList
                            Select Case item.EditFlag
                                Case v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Canceled, _
                                v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Created, _
                                v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Modified

                                    ' Qualifying source items beyond the slots are not written.
                                    ' The return value from ConvertItem is discarded.
                                    If intMoveCounter >= intCount Then Exit For
                                    ' ConvertItem writes into the existing destination object, so
                                    ' the record keeps its position in destList. Its EditFlag is
                                    ' replaced by the mapped source flag, and its TrackCounter is
                                    ' kept when the source has none.
                                    ConvertItem(item, destList(intDestIndexList(intMoveCounter)))
                                    intMoveCounter += 1

                            End Select

                        Next
                    End If
                End If
            End With

            ' Equals the smaller of two numbers: the count of Canceled, Created or Modified source
            ' items, and the count of slots found.
            Return intMoveCounter
        End Function
#End Region

#Region "集約項目Item変換"
        ''' <summary>項目変換</summary>
        ''' <param name="source">変換元</param>
        ''' <param name="dest">変換先</param>
        ''' <returns>dest</returns>
        Public Shared Function ConvertItem(ByVal source As v3.DataObjectV32.Device.UserAuth.CTrackInfo, ByVal dest As v4.DataObjectV322.Device.UserAuth.CTrackInfo) As v4.DataObjectV322.Device.UserAuth.CTrackInfo
            ' A Nothing source yields Nothing and leaves any given dest untouched.
            If source Is Nothing Then Return Nothing
            ' When dest is given, its fields are overwritten in place and that same object is
            ' returned.
            If dest Is Nothing Then dest = New v4.DataObjectV322.Device.UserAuth.CTrackInfo()

            With dest
                ' TrackSetting is replaced by a newly built object rather than updated in place.
                ' source.TrackSetting must not be Nothing, because ConvertTrackSetting reads its
                ' members directly.
                .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)

                ' Without a source counter, dest.TrackCounter is left as it was; otherwise a new
                ' counter replaces it. All five source counter lists must then be non-Nothing,
                ' since their Count is read.
                If source.TrackCounter IsNot Nothing Then

                    .TrackCounter = New v4.DataObjectV322.Device.UserAuth.Parameter.CTrackCounter

                    With .TrackCounter
                        .TrackID = source.TrackCounter.TrackID
                        .TrackType = source.TrackCounter.TrackType

                        ' intCount is reused as the index of all five loops. An empty list gives
                        ' an upper bound of -1, so its loop runs no iterations and leaves an empty
                        ' destination list.
                        Dim intCount As Integer = 0

                        .TotalCounterList = New v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intCount = 0 To source.TrackCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList(intCount), Nothing))
                        Next

                        .CopyCounterList = New v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intCount = 0 To source.TrackCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList(intCount), Nothing))
                        Next

                        .PrintCounterList = New v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intCount = 0 To source.TrackCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList(intCount), Nothing))
                        Next

                        .ScanFaxCounterList = New v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intCount = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(intCount), Nothing))
                        Next

                        .TotalSizeCounterList = New v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounterCollection
                        For intCount = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(intCount), Nothing))
                        Next

                    End With
                End If

                ' The flag is not copied directly. Instead, the shared GetEditFlag helper maps it
                ' from the V3.2 enumeration to the V3.22 one.
                .EditFlag = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear
            End With

            Return dest
        End Function

        ''' <summary>
        ''' Copies the track identity, password and limit settings into dest. source and each of its
        ''' nested settings must not be Nothing, since their members are read without checks. dest
        ''' is ByRef, so a Nothing variable passed in receives the new object.
        ''' </summary>
        Public Shared Function ConvertTrackSetting( _
        ByVal source As v3.DataObjectV32.Device.UserAuth.Parameter.CTrackSetting, _
        ByRef dest As v4.DataObjectV322.Device.UserAuth.Parameter.CTrackSetting) _
        As v4.DataObjectV322.Device.UserAuth.Parameter.CTrackSetting
            If dest Is Nothing Then dest = New v4.DataObjectV322.Device.UserAuth.Parameter.CTrackSetting()

            With dest
                .TrackID = source.TrackID
                .TrackType = source.TrackType
                .TrackName = source.TrackName
                .TrackInfo = source.TrackInfo
                .EnableTrackPassword = source.EnableTrackPassword
                .TrackPassword = source.TrackPassword

                ' The nested settings are written into the sub-objects dest already holds rather
                ' than replaced. This means TotalPrint, BwPrint, ColorPrint, ColorSend and
                ' BoxNumberLimit must be non-Nothing on dest.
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

                ' Both the IsLimitOn/Limit pair and the LimitOn/LimitValue pair are carried over.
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
        ''' Copies the counter kind and its count. As in the other helpers, a Nothing dest is
        ''' replaced with a new object through the ByRef parameter, and source must not be Nothing.
        ''' </summary>
        Public Shared Function ConvertTypeCounter( _
        ByVal source As v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter, _
        ByRef dest As v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter) _
        As v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter
            If dest Is Nothing Then dest = New v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter()

            With dest
                .CounterType = source.CounterType
                .Count = source.Count
            End With

            Return dest
        End Function

        ''' <summary>
        ''' Follows the same pattern as ConvertTypeCounter, with each count keyed by SizeCode
        ''' instead of CounterType.
        ''' </summary>
        Public Shared Function ConvertSizeCounter( _
        ByVal source As v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter, _
        ByRef dest As v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter) _
        As v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter
            If dest Is Nothing Then dest = New v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter()

            With dest
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With

            Return dest
        End Function

#End Region

    End Class
End Namespace
