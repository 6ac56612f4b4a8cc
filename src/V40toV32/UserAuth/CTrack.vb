' Converts user-authentication track data from the V4.0 data objects into the V3.2 data objects.
' ConvertItem is the core step: it builds the track setting through ConvertTrackSetting, rebuilds
' the counter lists through ConvertTypeCounter and ConvertSizeCounter, and maps the edit flag.
' CreateCollection builds a new V3.2 list with one converted entry per source entry.
' MoveCollection instead writes converted data into existing V3.2 entries marked Add or Modify and
' returns how many it filled. The helper converters share one pattern: they fill the destination
' object they are given, create one when Nothing is passed, and return it.
Imports KMDataObj = DRADEVIO.bt.psa.v3.DataObjectV32
Imports KMDataObjV40 = DRADEVIO.bt.psa.v4.DataObjectV40

Namespace V40toV32.UserAuth
    Public Class CTrack
        ''' <summary>
        ''' CTrackInfoCollection型からV3.2のデータに変換するメソッド
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As KMDataObjV40.Device.UserAuth.CTrackInfoCollection) As KMDataObj.Device.UserAuth.CTrackInfoCollection
            ' The result is always a new list, filled in the same order as sourceList; an empty
            ' source gives an empty list.
            Dim destList As New KMDataObj.Device.UserAuth.CTrackInfoCollection
            Dim objTmpTrackV3ModelData As KMDataObj.Device.UserAuth.CTrackInfo
            For Each objTmpTrackV4ModelData As KMDataObjV40.Device.UserAuth.CTrackInfo In sourceList
                ' Nothing is passed as the destination, so no existing V3.2 object is reused and
                ' each converted entry is a separate object.
                objTmpTrackV3ModelData = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV32.UserAuth.CTrack.ConvertItem(objTmpTrackV4ModelData, Nothing)
                destList.Add(objTmpTrackV3ModelData)
            Next
            Return destList
        End Function

        ''' <summary>
        ''' データ移送メソッド
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As KMDataObjV40.Device.UserAuth.CTrackInfoCollection, _
                ByRef destList As KMDataObj.Device.UserAuth.CTrackInfoCollection, _
                ByVal intStartIndex As Integer) As Integer

            Dim i As Integer
            Dim j As Integer
            ' Holds, in ascending order, the destList indices that will receive converted data;
            ' intCount is its length and intIndex counts how many of them have been filled.
            Dim arrKey() As Integer = Nothing
            Dim intCount As Integer = 0
            Dim intIndex As Integer = 0
            With destList
                ' Returns 0 without converting anything when intStartIndex is past the last
                ' index of destList. A start on the final entry still examines that entry.
                If intStartIndex > .Count - 1 Then
                    Return 0
                End If

                For i = intStartIndex To .Count - 1
                    ' Only entries flagged Add or Modify become targets; every other flag, None
                    ' included, skips the index. The two empty Case branches fall through to the
                    ' collecting step below.
                    Select Case .Item(i).EditFlag
                        Case KMDataObj.Device.Common.CEnumDefine.EEditFlag.Add
                        Case KMDataObj.Device.Common.CEnumDefine.EEditFlag.Modify
                        Case Else
                            Continue For
                    End Select

                    ' The array grows by one slot per target, so after the loop arrKey(0 To
                    ' intCount - 1) holds exactly the target indices.
                    ReDim Preserve arrKey(intCount)
                    arrKey(intCount) = i
                    intCount += 1
                Next
                ' Worked example: with intStartIndex 0 and destList flags None, Add, other,
                ' Modify, arrKey becomes {1, 3}. With source flags Add, other, Modify, None, the
                ' first source entry fills destList(1) and the second is skipped. The third fills
                ' destList(3), and the fourth ends the loop, so 2 is returned.
                If intCount > 0 Then
                    For Each objV40Data As KMDataObjV40.Device.UserAuth.CTrackInfo In sourceList
                        Select Case objV40Data.EditFlag
                            Case KMDataObjV40.Device.Common.CEnumDefine.EEditFlag.Add, KMDataObjV40.Device.Common.CEnumDefine.EEditFlag.None, KMDataObjV40.Device.Common.CEnumDefine.EEditFlag.Modify
                                ' Source entries flagged Add, None or Modify are paired by order
                                ' with the collected indices: the nth such entry overwrites
                                ' destList(arrKey(n)). Source entries with other flags are skipped
                                ' and take no slot. Pairing stops when the collected indices run out.
                                If intIndex >= intCount Then Exit For
                                ' The return value is discarded because the target is an existing
                                ' entry whose EditFlag was just read, so ConvertItem updates that
                                ' object in place. This also replaces the target's EditFlag with
                                ' the one mapped from the source.
                                ConvertItem(objV40Data, .Item(arrKey(intIndex)))
                                intIndex += 1
                        End Select
                    Next
                End If
            End With
            ' Returns the number of destList entries overwritten. This is at most the number of
            ' Add or Modify targets and at most the number of eligible source entries, and it is 0
            ' when no target was found.
            MoveCollection = intIndex
        End Function

        ''' <summary>
        ''' CTrackInfoをV3.2形式に変換する
        ''' </summary>
        Public Overloads Shared Function ConvertItem(ByVal source As KMDataObjV40.Device.UserAuth.CTrackInfo, ByVal dest As KMDataObj.Device.UserAuth.CTrackInfo) _
        As KMDataObj.Device.UserAuth.CTrackInfo
            ' A Nothing source yields Nothing and leaves any given destination untouched.
            If source Is Nothing Then
                ConvertItem = Nothing
                Exit Function
            End If
            ' When a destination is given, that same object is filled and returned, which is what
            ' lets MoveCollection update list entries in place.
            If (dest Is Nothing) = True Then
                dest = New KMDataObj.Device.UserAuth.CTrackInfo
            End If

            ' TrackSetting is always replaced by a newly built setting, since Nothing is passed to
            ' ConvertTrackSetting, rather than being updated in place.
            With dest
                'TrackSettingのコピー
                .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)
                'TrackCounterのコピー
                If Not source.TrackCounter Is Nothing Then
                    ' When the source has no TrackCounter, this block is skipped and the
                    ' destination keeps whatever TrackCounter it already had. Otherwise a new
                    ' counter object replaces it, so counters from a reused destination do not
                    ' survive.
                    .TrackCounter = New KMDataObj.Device.UserAuth.Parameter.CTrackCounter
                    With .TrackCounter
                        .TrackID = source.TrackCounter.TrackID
                        .TrackType = source.TrackCounter.TrackType
                        Dim index As Integer = 0
                        'TotalCounterListのコピー
                        .TotalCounterList = New KMDataObj.Device.UserAuth.Parameter.CTypeCounterCollection
                        For index = 0 To source.TrackCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList(index), Nothing))
                        Next

                        'CopyCounterListのコピー
                        .CopyCounterList = New KMDataObj.Device.UserAuth.Parameter.CTypeCounterCollection
                        For index = 0 To source.TrackCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList(index), Nothing))
                        Next

                        'PrintCounterListのコピー
                        .PrintCounterList = New KMDataObj.Device.UserAuth.Parameter.CTypeCounterCollection
                        For index = 0 To source.TrackCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList(index), Nothing))
                        Next

                        'ScanFaxCounterListのコピー
                        .ScanFaxCounterList = New KMDataObj.Device.UserAuth.Parameter.CTypeCounterCollection
                        For index = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(index), Nothing))
                        Next

                        'TotalSizeCounterListのコピー
                        .TotalSizeCounterList = New KMDataObj.Device.UserAuth.Parameter.CSizeCounterCollection
                        For index = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(index), Nothing))
                        Next
                    End With
                End If

                ' The edit flag is mapped by CCommon.GetEditFlag, not assigned directly, because
                ' the V4.0 and V3.2 flags are separate enum types.
                .EditFlag = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV32.Common.CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear

            End With
            ConvertItem = dest
        End Function
        ''' <summary>
        ''' TrackSettingをコピーする
        ''' </summary>
        Public Shared Function ConvertTrackSetting(ByVal objV40TrackSetting As KMDataObjV40.Device.UserAuth.Parameter.CTrackSetting, ByRef objV32TrackSetting As KMDataObj.Device.UserAuth.Parameter.CTrackSetting) _
        As KMDataObj.Device.UserAuth.Parameter.CTrackSetting
            ' objV32TrackSetting is ByRef, so when Nothing is passed the newly created setting is
            ' also written back to the caller's variable.
            If (objV32TrackSetting Is Nothing) = True Then objV32TrackSetting = New KMDataObj.Device.UserAuth.Parameter.CTrackSetting
            With objV32TrackSetting
                .TrackID = objV40TrackSetting.TrackID
                .TrackType = objV40TrackSetting.TrackType
                .TrackName = objV40TrackSetting.TrackName
                .TrackInfo = objV40TrackSetting.TrackInfo
                .EnableTrackPassword = objV40TrackSetting.EnableTrackPassword
                .TrackPassword = objV40TrackSetting.TrackPassword

                'TotalPrint のコピー
                With .TotalPrint
                    .Limit = objV40TrackSetting.TotalPrint.Limit
                    .IsLimitOn = objV40TrackSetting.TotalPrint.IsLimitOn
                End With
                'BwPrint のコピー
                With .BwPrint
                    .IsLimitOn = objV40TrackSetting.BwPrint.IsLimitOn
                    .IsPrint = objV40TrackSetting.BwPrint.IsPrint
                    .Limit = objV40TrackSetting.BwPrint.Limit
                End With
                'ColorPrint
                With .ColorPrint
                    .IsLimitOn = objV40TrackSetting.ColorPrint.IsLimitOn
                    .IsPrint = objV40TrackSetting.ColorPrint.IsPrint
                    .Limit = objV40TrackSetting.ColorPrint.Limit
                End With
                'ColorSend
                With .ColorSend
                    ' ColorSend carries only the IsSend flag.
                    .IsSend = objV40TrackSetting.ColorSend.IsSend
                End With
                'BoxNumberLimit
                With .BoxNumberLimit
                    .IsLimitOn = objV40TrackSetting.BoxNumberLimit.IsLimitOn
                    .Limit = objV40TrackSetting.BoxNumberLimit.Limit
                    .LimitOn = objV40TrackSetting.BoxNumberLimit.LimitOn
                    .LimitValue = objV40TrackSetting.BoxNumberLimit.LimitValue
                End With
            End With
            Return objV32TrackSetting
        End Function
        ''' <summary>
        ''' TypeCounterをコピーする
        ''' </summary>
        Public Shared Function ConvertTypeCounter(ByVal objV40TrackTypeCounter As KMDataObjV40.Device.UserAuth.Parameter.CTypeCounter, ByRef objV32TrackTypeCounter As KMDataObj.Device.UserAuth.Parameter.CTypeCounter) _
        As KMDataObj.Device.UserAuth.Parameter.CTypeCounter
            ' ConvertItem always passes Nothing here, so each call yields a new counter, which the
            ' ByRef parameter also receives.
            If (objV32TrackTypeCounter Is Nothing) = True Then objV32TrackTypeCounter = New KMDataObj.Device.UserAuth.Parameter.CTypeCounter
            With objV32TrackTypeCounter
                .CounterType = objV40TrackTypeCounter.CounterType
                .Count = objV40TrackTypeCounter.Count
            End With
            Return objV32TrackTypeCounter
        End Function
        ''' <summary>
        ''' SizeCounterをコピーする
        ''' </summary>
        Public Shared Function ConvertSizeCounter(ByVal objV40TrackSizeCounter As KMDataObjV40.Device.UserAuth.Parameter.CSizeCounter, ByRef objV32TrackSizeCounter As KMDataObj.Device.UserAuth.Parameter.CSizeCounter) _
        As KMDataObj.Device.UserAuth.Parameter.CSizeCounter
            ' As with ConvertTypeCounter, a Nothing destination gets a new object, which is also
            ' written back through the ByRef parameter; only SizeCode and Count are copied.
            If (objV32TrackSizeCounter Is Nothing) = True Then objV32TrackSizeCounter = New KMDataObj.Device.UserAuth.Parameter.CSizeCounter
            With objV32TrackSizeCounter
                .SizeCode = objV40TrackSizeCounter.SizeCode
                .Count = objV40TrackSizeCounter.Count
            End With
            Return objV32TrackSizeCounter
        End Function

    End Class
End Namespace
