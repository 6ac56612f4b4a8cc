Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV30.Common

Namespace V40toV30.UserAuth

    ''' <summary>
    ''' Provides functions to convert <see cref="DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfo" /> 
    ''' from/to <see cref="DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfo" />.
    ''' </summary>
    Public Class CTrack

        ''' ----------------------------------------------------------------------
        ''' <summary>
        '''   Creates instance of <see cref="V3.DataObjectV30.Device.UserAuth.CTrackInfoCollection" /> 
        ''' </summary>
        ''' <param name="sourceList">instance of <see cref="V4.DataObjectV40.Device.UserAuth.CTrackInfoCollection" /></param>
        ''' <returns>created collection</returns>
        ''' ----------------------------------------------------------------------
        Public Shared Function CreateCollection(ByVal sourceList As V4.DataObjectV40.Device.UserAuth.CTrackInfoCollection) As V3.DataObjectV30.Device.UserAuth.CTrackInfoCollection

            Dim retDataList As New V3.DataObjectV30.Device.UserAuth.CTrackInfoCollection()
            Dim convertInfo As V3.DataObjectV30.Device.UserAuth.CTrackInfo
            For Each sourceItem As V4.DataObjectV40.Device.UserAuth.CTrackInfo In sourceList
                ' Passing Nothing makes ConvertItem create a fresh item. A Nothing source item
                ' yields a Nothing entry in the result, so the result count always equals the
                ' source count.
                convertInfo = ConvertItem(sourceItem, Nothing)
                retDataList.Add(convertInfo)
            Next
            Return retDataList

        End Function

        ''' ----------------------------------------------------------------------
        ''' <summary>
        '''   Moves items from source to destination collection
        ''' </summary>
        ''' <param name="sourceList">instance of <see cref="V4.DataObjectV40.Device.UserAuth.CTrackInfoCollection" /></param>
        ''' <param name="destList">instance of <see cref="V3.DataObjectV30.Device.UserAuth.CTrackInfoCollection" /></param>
        ''' <returns>count of copied items</returns>
        ''' ----------------------------------------------------------------------
        Public Shared Function MoveCollection(ByVal sourceList As V4.DataObjectV40.Device.UserAuth.CTrackInfoCollection, _
                                              ByRef destList As V3.DataObjectV30.Device.UserAuth.CTrackInfoCollection, _
                                              ByVal intStartIndex As Integer) As Integer

            ' destList is ByRef, but the list reference is never reassigned here. Only its items
            ' are changed.
            Dim i As Integer = 0
            '--- indexes of destination items to be filled
            Dim indexesOfItemsToAdd As Integer() = Nothing

            '--- count items with EditFlag = SourceData or Updated
            Dim numOfItems As Integer = 0

            '--- index of next destination item
            Dim currentIndex As Integer = 0

            '--- get collection of V3.0 track objects
            With destList

                ' Nothing is filled unless at least one destination item lies at or after
                ' intStartIndex. Otherwise the function returns 0 and leaves destList untouched.
                If intStartIndex <= .Count - 1 Then

                    For i = intStartIndex To .Count - 1
                        '--- iterate over all V3.0 objects and get indexes of all
                        '--- objects to be updated or added
                        Select Case .Item(i).EditFlag

                            ' Only destination slots flagged SourceData or Updated can receive
                            ' converted data. Their indexes are recorded in ascending order, so
                            ' eligible source items fill them in list order. For example, with 5
                            ' items, intStartIndex 1 and items 2 and 4 flagged Updated, the
                            ' indexes are {2, 4}. The first eligible source item goes into item 2,
                            ' the second into item 4, and 2 is returned.
                            Case V3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.SourceData, _
                                 V3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Updated

                                '--- enlarge index array
                                ReDim Preserve indexesOfItemsToAdd(numOfItems)

                                '--- save index of new item
                                indexesOfItemsToAdd(numOfItems) = i
                                numOfItems += 1

                            Case Else
                                '--- nothing to do
                        End Select
                    Next

                    ' Without any recorded slot, indexesOfItemsToAdd stays Nothing, so the source
                    ' loop must not run.
                    If numOfItems > 0 Then

                        Dim convertedInfo As V3.DataObjectV30.Device.UserAuth.CTrackInfo
                        '--- iterate over all V4 objects
                        For Each sourceItem As V4.DataObjectV40.Device.UserAuth.CTrackInfo In sourceList
                            '--- take only new, updated or source data
                            Select Case sourceItem.EditFlag
                                ' Source items flagged Add count as eligible too, although no
                                ' destination slot is matched by that flag. Eligible source items
                                ' beyond numOfItems are not written.
                                Case V4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Add, _
                                     V4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.SourceData, _
                                     V4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Updated

                                    ' ConvertItem writes into the existing destination object in
                                    ' place and returns that same object, so the return value is
                                    ' not needed here.
                                    If currentIndex >= numOfItems Then Exit For
                                    convertedInfo = ConvertItem(sourceItem, .Item(indexesOfItemsToAdd(currentIndex)))
                                    ' Only filled slots are counted. Skipped source items do not
                                    ' advance the slot index, so the result is the number of slots
                                    ' filled.
                                    currentIndex += 1

                                Case Else
                                    '--- ignore
                            End Select
                        Next

                    End If

                End If

            End With

            '--- return count of copied items
            MoveCollection = currentIndex

        End Function

        ''' ----------------------------------------------------------------------
        ''' <summary>
        '''   Creates <see cref="V3.DataObjectV30.Device.UserAuth.CTrackInfo" /> 
        '''   from <see cref="V4.DataObjectV40.Device.UserAuth.CTrackInfo" />
        ''' </summary>
        ''' <param name="source">instance of <see cref="V4.DataObjectV40.Device.UserAuth.CTrackInfo" /></param>
        ''' <param name="dest">destination instance of <see cref="V3.DataObjectV30.Device.UserAuth.CTrackInfo" /></param>
        ''' <returns>converted object</returns>
        ''' ----------------------------------------------------------------------
        Public Shared Function ConvertItem(ByVal source As V4.DataObjectV40.Device.UserAuth.CTrackInfo, ByVal dest As V3.DataObjectV30.Device.UserAuth.CTrackInfo) As V3.DataObjectV30.Device.UserAuth.CTrackInfo

            '-- check input argument
            If source Is Nothing Then
                ' A Nothing source gives Nothing back and leaves dest unchanged.
                ConvertItem = Nothing
                Exit Function
            End If

            ' When dest is supplied, it is updated rather than replaced, and the caller's object
            ' receives the values.
            If dest Is Nothing Then
                dest = New V3.DataObjectV30.Device.UserAuth.CTrackInfo()
            End If

            ' TrackSetting is always rebuilt from a new object, because Nothing is passed. Any
            ' setting already on dest is replaced, and source.TrackSetting must not be Nothing.
            With dest

                '----------
                '-- V4.0
                '----------
                .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)

                '----------
                '-- V3.0
                '----------
                If source.TrackCounter IsNot Nothing Then

                    ' When source has no TrackCounter, dest keeps whatever counter it already had.
                    ' Otherwise the counter is replaced as a whole.
                    .TrackCounter = New V3.DataObjectV30.Device.UserAuth.Parameter.CTrackCounter()

                    With .TrackCounter

                        ' The counter carries its own TrackID and TrackType, copied independently
                        ' of the values in TrackSetting.
                        .TrackID = source.TrackCounter.TrackID
                        .TrackType = source.TrackCounter.TrackType

                        '--- convert total counter list
                        Dim i As Integer = 0
                        ' Each counter list starts empty, so old counters on dest never mix with
                        ' converted ones. Every source list must be non-Nothing, or its Count call
                        ' fails.
                        .TotalCounterList = New V3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For i = 0 To source.TrackCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.TrackCounter.TotalCounterList(i), Nothing))
                        Next

                        '--- convert copy counter list
                        .CopyCounterList = New V3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For i = 0 To source.TrackCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.TrackCounter.CopyCounterList(i), Nothing))
                        Next

                        '--- convert print counter list
                        .PrintCounterList = New V3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For i = 0 To source.TrackCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.TrackCounter.PrintCounterList(i), Nothing))
                        Next

                        '--- convert scan/fax counter list
                        .ScanFaxCounterList = New V3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For i = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(i), Nothing))
                        Next

                        '--- convert total size counter list
                        .TotalSizeCounterList = New V3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounterCollection()
                        For i = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(i), Nothing))
                        Next

                    End With

                End If

                '----------
                '-- V4.0
                '----------

                '--- convert edit flag
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)

                '--- convert IsExecuteCounterClear flag
                .IsExecuteCounterClear = source.IsExecuteCounterClear

            End With

            '--- return converted item
            ConvertItem = dest

        End Function

        ''' ----------------------------------------------------------------------
        ''' <summary>
        '''   Creates instance of <see cref="V3.DataObjectV30.Device.UserAuth.Parameter.CTrackSetting" />
        '''   from <see cref="V4.DataObjectV40.Device.UserAuth.Parameter.CTrackSetting" />
        ''' </summary>
        ''' <param name="objV40TrackSetting">instance of <see cref="V4.DataObjectV40.Device.UserAuth.Parameter.CTrackSetting" /></param>
        ''' <param name="objV30TrackSetting">destination instance of <see cref="V3.DataObjectV30.Device.UserAuth.Parameter.CTrackSetting" /></param>
        ''' <returns>converted object</returns>
        ''' ----------------------------------------------------------------------
        Public Shared Function ConvertTrackSetting(ByVal objV40TrackSetting As V4.DataObjectV40.Device.UserAuth.Parameter.CTrackSetting, ByRef objV30TrackSetting As V3.DataObjectV30.Device.UserAuth.Parameter.CTrackSetting) As V3.DataObjectV30.Device.UserAuth.Parameter.CTrackSetting

            ' When the caller passes a variable holding Nothing, that variable receives the new
            ' instance through ByRef. The object is also returned.
            If objV30TrackSetting Is Nothing Then
                objV30TrackSetting = New V3.DataObjectV30.Device.UserAuth.Parameter.CTrackSetting()
            End If

            ' Values are written into the TotalPrint, BwPrint, ColorPrint, ColorSend and
            ' BoxNumberLimit members of the destination, so those members must exist on it. The
            ' matching members on the source must also be non-Nothing.
            With objV30TrackSetting

                ' These are plain assignments. TrackPassword is carried across as is, together
                ' with its enable flag.
                .TrackID = objV40TrackSetting.TrackID
                .TrackType = objV40TrackSetting.TrackType
                .TrackName = objV40TrackSetting.TrackName
                .TrackInfo = objV40TrackSetting.TrackInfo
                .EnableTrackPassword = objV40TrackSetting.EnableTrackPassword
                .TrackPassword = objV40TrackSetting.TrackPassword

                '--- Total print
                With .TotalPrint
                    .Limit = objV40TrackSetting.TotalPrint.Limit
                    .IsLimitOn = objV40TrackSetting.TotalPrint.IsLimitOn
                End With

                '--- Black&White print
                With .BwPrint
                    .IsLimitOn = objV40TrackSetting.BwPrint.IsLimitOn
                    .IsPrint = objV40TrackSetting.BwPrint.IsPrint
                    .Limit = objV40TrackSetting.BwPrint.Limit
                End With

                '--- Color print
                With .ColorPrint
                    .IsLimitOn = objV40TrackSetting.ColorPrint.IsLimitOn
                    .IsPrint = objV40TrackSetting.ColorPrint.IsPrint
                    .Limit = objV40TrackSetting.ColorPrint.Limit
                End With

                '--- Color send - V4.0
                With .ColorSend
                    .IsSend = objV40TrackSetting.ColorSend.IsSend
                End With

                '--- Box number limit - V4.0
                With .BoxNumberLimit
                    .IsLimitOn = objV40TrackSetting.BoxNumberLimit.IsLimitOn
                    .Limit = objV40TrackSetting.BoxNumberLimit.Limit
                    ' Both pairs, IsLimitOn/Limit and LimitOn/LimitValue, are copied so that the
                    ' destination keeps every box limit field the source has.
                    .LimitOn = objV40TrackSetting.BoxNumberLimit.LimitOn
                    .LimitValue = objV40TrackSetting.BoxNumberLimit.LimitValue
                End With

            End With

            '--- return converted item
            ConvertTrackSetting = objV30TrackSetting

        End Function

        ''' ----------------------------------------------------------------------
        ''' <summary>
        '''   Creates instance of <see cref="V3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter" />
        '''   from <see cref="V4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounter" />
        ''' </summary>
        ''' <param name="objV40TrackTypeCounter">instance of <see cref="V4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounter" /></param>
        ''' <param name="objV30TrackTypeCounter">destination instance of <see cref="V3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter" /></param>
        ''' <returns>converted object</returns>
        ''' ----------------------------------------------------------------------
        Public Shared Function ConvertTypeCounter(ByVal objV40TrackTypeCounter As V4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounter, ByRef objV30TrackTypeCounter As V3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter) As V3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter

            ' ByRef lets a caller-owned Nothing variable receive the new counter. Callers in this
            ' class pass Nothing and use only the returned object.
            If objV30TrackTypeCounter Is Nothing Then
                objV30TrackTypeCounter = New V3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter()
            End If

            With objV30TrackTypeCounter
                ' The source counter must not be Nothing. CounterType and Count are copied
                ' directly, with no conversion between the two formats.
                .CounterType = objV40TrackTypeCounter.CounterType
                .Count = objV40TrackTypeCounter.Count
            End With

            '--- return converted item
            ConvertTypeCounter = objV30TrackTypeCounter

        End Function

        ''' ----------------------------------------------------------------------
        ''' <summary>
        '''   Creates instance of <see cref="V3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter" />
        '''   from <see cref="V4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounter" />
        ''' </summary>
        ''' <param name="objV40TrackSizeCounter">instance of <see cref="V4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounter" /></param>
        ''' <param name="objV30TrackSizeCounter">destination instance of <see cref="V3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter" /></param>
        ''' <returns>converted object</returns>
        ''' ----------------------------------------------------------------------
        Public Shared Function ConvertSizeCounter(ByVal objV40TrackSizeCounter As V4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounter, ByRef objV30TrackSizeCounter As V3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter) As V3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter

            ' As with the type counter, a Nothing destination produces a fresh object. A supplied
            ' object is overwritten in place.
            If objV30TrackSizeCounter Is Nothing Then
                objV30TrackSizeCounter = New V3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter()
            End If

            With objV30TrackSizeCounter
                .SizeCode = objV40TrackSizeCounter.SizeCode
                .Count = objV40TrackSizeCounter.Count
            End With

            '--- return converted item
            ConvertSizeCounter = objV30TrackSizeCounter

        End Function

    End Class

End Namespace
