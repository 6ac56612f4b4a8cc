' Converts user-auth track records from the V401 object model into the V31 model. CreateCollection
' builds a new V31 collection from every source item. MoveCollection instead writes source items
' into existing V31 entries flagged Update or Delete, starting at a given index. Both hand each
' item to ConvertItem, which copies the track setting through ConvertTrackSetting, rebuilds the
' counter lists through ConvertTypeCounter and ConvertSizeCounter, and maps the edit flag through
' CCommon.GetEditFlag. Every method is Shared, and no state is kept between calls.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V401toV31.Common

Namespace V401toV31.UserAuth
	Public Class CTrack

        Public Shared Function CreateCollection(ByVal sourceList As v4.DataObjectV401.Device.UserAuth.CTrackInfoCollection) As v3.DataObjectV31.Device.UserAuth.CTrackInfoCollection

            Dim destList As New v3.DataObjectV31.Device.UserAuth.CTrackInfoCollection

            For Each trackInfo As v4.DataObjectV401.Device.UserAuth.CTrackInfo In sourceList
                ' Passing Nothing as the destination makes ConvertItem create a new V31 item, so
                ' the result has one entry per source entry, in the same order.
                destList.Add(ConvertItem(trackInfo, Nothing))
            Next

            Return destList
        End Function

        ''' <summary>
        ''' Fills existing destination slots instead of appending, and returns how many slots were
        ''' written. For example, take five destination items, intStartIndex 1, and items 1 and 3
        ''' flagged Update or Delete. This gives updateListIndex {1, 3}. With three eligible source
        ''' items, the first two overwrite items 1 and 3, the loop exits on the third, and the
        ''' method returns 2. If intStartIndex is not below Count, nothing is touched and 0 is
        ''' returned.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As v4.DataObjectV401.Device.UserAuth.CTrackInfoCollection _
                                                , ByRef destList As v3.DataObjectV31.Device.UserAuth.CTrackInfoCollection, intStartIndex As Integer) As Integer

            'set dest list
            Dim updateListIndex(-1) As Integer
            ' updateCount is the number of eligible slots found. insertCount is how many of them
            ' have been filled, and it becomes the return value.
            Dim updateCount As Integer = 0

            Dim insertCount As Integer = 0

            With destList
                If intStartIndex < .Count Then
                    For i As Integer = intStartIndex To .Count - 1
                        ' The empty Update and Delete branches fall through to record the index.
                        ' Every other flag skips the item through Continue For.
                        Select Case .Item(i).EditFlag
                            Case v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Update
                            Case v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Delete
                            Case Else
                                Continue For
                        End Select
                        ' The array grows by one element per match, so its length always equals
                        ' updateCount after this step.
                        ReDim Preserve updateListIndex(updateCount)
                        updateListIndex(updateCount) = i
                        updateCount = updateCount + 1
                    Next

                    If updateCount > 0 Then
                        For Each trackInfo As v4.DataObjectV401.Device.UserAuth.CTrackInfo In sourceList
                            Select Case trackInfo.EditFlag
                                ' Source items with any other flag are skipped and use up no
                                ' destination slot.
                                Case v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.None _
                                                        , v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Add _
                                                        , v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Update

                                    ' Stops once every collected slot is filled, and any remaining
                                    ' source items are ignored.
                                    If insertCount >= updateCount Then Exit For
                                    ' ConvertItem changes the existing V31 object in place, so its
                                    ' return value is not needed here.
                                    ConvertItem(trackInfo, .Item(updateListIndex(insertCount)))
                                    insertCount = insertCount + 1
                            End Select
                        Next

                    End If

                End If
            End With

            Return insertCount
        End Function


        ''' <summary>
        ''' Returns Nothing for a Nothing source. Otherwise it fills dest, creating it first if it
        ''' is Nothing, and returns it. Because dest is ByVal, the caller's variable is never
        ''' replaced, but the object it points to is changed.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As v4.DataObjectV401.Device.UserAuth.CTrackInfo _
                                                            , ByVal dest As v3.DataObjectV31.Device.UserAuth.CTrackInfo) As v3.DataObjectV31.Device.UserAuth.CTrackInfo

            If source Is Nothing Then
                Return Nothing
            End If

            If dest Is Nothing Then
                dest = New v3.DataObjectV31.Device.UserAuth.CTrackInfo
            End If


            With dest
                ' Passing Nothing means a new V31 setting object is always created, so a reused
                ' destination loses its previous TrackSetting object. The source TrackSetting is
                ' read member by member and must be present.
                .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)

                ' When the source has no counter, the destination's TrackCounter is left as it
                ' was. For a slot reused by MoveCollection, this keeps the earlier counters.
                If source.TrackCounter IsNot Nothing Then
                    .TrackCounter = New v3.DataObjectV31.Device.UserAuth.Parameter.CTrackCounter
                    With .TrackCounter
                        .TrackID = source.TrackCounter.TrackID

                        .TrackType = source.TrackCounter.TrackType

                        Dim i As Integer = 0

                        ' Each list is rebuilt from empty, so no stale entries remain, and an
                        ' empty source list gives an empty list. Each source list is read through
                        ' Count and must exist.
                        .TotalCounterList = New v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.TrackCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList.Item(i), Nothing))
                        Next

                        .CopyCounterList = New v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.TrackCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList.Item(i), Nothing))
                        Next

                        .PrintCounterList = New v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.TrackCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList.Item(i), Nothing))
                        Next

                        .ScanFaxCounterList = New v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList.Item(i), Nothing))
                        Next

                        .TotalSizeCounterList = New v3.DataObjectV31.Device.UserAuth.Parameter.CSizeCounterCollection
                        For i = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList.Item(i), Nothing))
                        Next
                    End With
                End If

                ' The flag is translated between the two enum types by CCommon.GetEditFlag, not
                ' copied directly.
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)

                .IsExecuteCounterClear = source.IsExecuteCounterClear
            End With
            Return dest

        End Function

        ''' <summary>
        ''' The V31 object is passed ByRef, so the caller's variable receives the object created
        ''' here. The nested V31 parts such as TotalPrint are written into, not replaced, so they
        ''' must already exist on the V31 setting, just as the V401 parts must exist on the source.
        ''' </summary>
        Public Shared Function ConvertTrackSetting(ByVal objV401TrackSetting As v4.DataObjectV401.Device.UserAuth.Parameter.CTrackSetting _
                                                        , ByRef objV31TrackSetting As v3.DataObjectV31.Device.UserAuth.Parameter.CTrackSetting) As v3.DataObjectV31.Device.UserAuth.Parameter.CTrackSetting
            If objV31TrackSetting Is Nothing Then
                objV31TrackSetting = New v3.DataObjectV31.Device.UserAuth.Parameter.CTrackSetting
            End If

            With objV31TrackSetting
                .TrackID = objV401TrackSetting.TrackID
                .TrackType = objV401TrackSetting.TrackType
                .TrackName = objV401TrackSetting.TrackName
                .TrackInfo = objV401TrackSetting.TrackInfo
                .EnableTrackPassword = objV401TrackSetting.EnableTrackPassword
                .TrackPassword = objV401TrackSetting.TrackPassword

                With .TotalPrint
                    .Limit = objV401TrackSetting.TotalPrint.Limit
                    .IsLimitOn = objV401TrackSetting.TotalPrint.IsLimitOn
                End With

                With .BwPrint
                    .IsLimitOn = objV401TrackSetting.BwPrint.IsLimitOn
                    .IsPrint = objV401TrackSetting.BwPrint.IsPrint
                    .Limit = objV401TrackSetting.BwPrint.Limit
                End With

                With .ColorPrint
                    .IsLimitOn = objV401TrackSetting.ColorPrint.IsLimitOn
                    .IsPrint = objV401TrackSetting.ColorPrint.IsPrint
                    .Limit = objV401TrackSetting.ColorPrint.Limit
                End With

                ' Only the IsSend value is carried over for colour sending.
                With .ColorSend
                    .IsSend = objV401TrackSetting.ColorSend.IsSend
                End With

                ' Both the IsLimitOn/Limit pair and the LimitOn/LimitValue pair are copied
                ' unchanged, with no check that they agree.
                With .BoxNumberLimit
                    .IsLimitOn = objV401TrackSetting.BoxNumberLimit.IsLimitOn
                    .Limit = objV401TrackSetting.BoxNumberLimit.Limit
                    .LimitOn = objV401TrackSetting.BoxNumberLimit.LimitOn
                    .LimitValue = objV401TrackSetting.BoxNumberLimit.LimitValue
                End With
            End With

            Return objV31TrackSetting
        End Function

        ''' <summary>
        ''' Uses the same ByRef create-if-Nothing pattern as ConvertTrackSetting, then copies the
        ''' counter type and count unchanged.
        ''' </summary>
        Public Shared Function ConvertTypeCounter(ByVal objV401TrackTypeCounter As v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter _
                                                        , ByRef objV31TrackTypeCounter As v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounter) As v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounter
            If objV31TrackTypeCounter Is Nothing Then
                objV31TrackTypeCounter = New v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounter
            End If

            With objV31TrackTypeCounter
                .CounterType = objV401TrackTypeCounter.CounterType
                .Count = objV401TrackTypeCounter.Count
            End With

            Return objV31TrackTypeCounter
        End Function

        ''' <summary>
        ''' Uses the same ByRef create-if-Nothing pattern, copying the size code and count
        ''' unchanged.
        ''' </summary>
        Public Shared Function ConvertSizeCounter(ByVal objV401TrackSizeCounter As v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter _
                                                        , ByRef objV31TrackSizeCounter As v3.DataObjectV31.Device.UserAuth.Parameter.CSizeCounter) As v3.DataObjectV31.Device.UserAuth.Parameter.CSizeCounter
            If objV31TrackSizeCounter Is Nothing Then
                objV31TrackSizeCounter = New v3.DataObjectV31.Device.UserAuth.Parameter.CSizeCounter
            End If

            With objV31TrackSizeCounter
                .SizeCode = objV401TrackSizeCounter.SizeCode
                .Count = objV401TrackSizeCounter.Count
            End With

            Return objV31TrackSizeCounter
        End Function

    End Class
End Namespace
