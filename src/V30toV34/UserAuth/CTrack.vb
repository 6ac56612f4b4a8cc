' Converts user-authentication track records from the V30 data objects into their V34
' counterparts. CreateCollection builds a new V34 collection with one converted entry per source
' item. MoveCollection instead writes converted items into existing V34 entries in place. Both go
' through ConvertItem, which fills one track's setting, its counter block and its edit flag.
' ConvertItem hands the nested parts to ConvertTrackSetting, ConvertTypeCounter and
' ConvertSizeCounter. Each helper reuses the destination it is given, or creates one when it gets
' Nothing, and then copies field by field.
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV34.Common.CCommon

Namespace V30toV34.UserAuth
    ''' <summary>
    ''' Has only shared functions and no fields, so no state carries over between calls and they can
    ''' be made in any order.
    ''' </summary>
    Public Class CTrack
#Region "CreateCollection"
        ''' <summary>
        ''' Converts every source item in enumeration order into a new V34 item and appends it. An
        ''' empty source gives an empty collection. A Nothing entry in the source becomes a Nothing
        ''' entry in the result, because ConvertItem returns Nothing for it.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfoCollection) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CTrackInfoCollection
            Dim ret As New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CTrackInfoCollection

            For Each item As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfo In sourceList
                ret.Add(CTrack.ConvertItem(item, Nothing))
            Next

            Return ret
        End Function
#End Region

#Region "MoveCollection"
        ''' <summary>
        ''' Reuses existing destination entries instead of appending, and returns how many were
        ''' overwritten. The destList reference itself is never replaced; only the items it holds
        ''' are changed.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfoCollection, _
                                  ByRef destList As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CTrackInfoCollection, _
                                  ByVal intStartIndex As Integer) As Integer

            Dim i As Integer
            Dim intCount As Integer = 0
            ' Holds the destination indices that may be reused. It grows by one element per hit
            ' through ReDim Preserve. It stays Nothing when no slot is found, which is why the
            ' source loop is guarded by intCount.
            Dim ary() As Integer = Nothing
            Dim intDestCount As Integer = 0

            With destList
                ' Runs only when intStartIndex is at most Count - 1, so a start beyond the last
                ' index overwrites nothing and returns 0.
                If (intStartIndex <= .Count - 1) Then    ' Destñ™[ÓÝ(w¤intStartIndexÈºÌv fÛlÌõÌÝO
                    For i = intStartIndex To .Count - 1
                        ' Only entries flagged UPDATE or DELETE become slots. READY and ADD
                        ' entries in the destination are left untouched.
                        Select Case .Item(i).EditFlag
                            Case DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.UPDATE, DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.DELETE
                                ReDim Preserve ary(intCount)
                                ary(intCount) = i
                                intCount = intCount + 1
                            Case Else
                        End Select
                    Next

                    If (intCount > 0) Then
                        ' Example: destination flags from intStartIndex 2 are READY, UPDATE,
                        ' DELETE, ADD at indices 2 to 5, so ary is {3, 4}. Source flags DELETE,
                        ' ADD, READY, UPDATE then go as follows: DELETE is skipped, ADD fills
                        ' index 3, READY fills index 4, and UPDATE ends the loop. The function
                        ' returns 2.
                        For Each item As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfo In sourceList
                            Select Case item.EditFlag
                                ' Only READY, ADD and UPDATE source items take a slot. Such items
                                ' beyond the collected slots are not written.
                                Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.READY, DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.ADD, DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.UPDATE
                                    ' The check sits inside the Case, so skipped source items
                                    ' never end the loop. Only the first eligible item that finds
                                    ' no free slot stops it.
                                    If intDestCount >= intCount Then Exit For
                                    ' The existing slot object is passed, so ConvertItem
                                    ' overwrites it in place, including its EditFlag. A slot that
                                    ' was DELETE therefore takes the source item's mapped flag.
                                    CTrack.ConvertItem(item, .Item(ary(intDestCount)))
                                    intDestCount = intDestCount + 1
                            End Select
                        Next
                    End If
                End If
            End With

            Return intDestCount

        End Function
#End Region

#Region "ConvertItem"
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfo, _
                        ByVal dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CTrackInfo) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CTrackInfo

            ' A Nothing source leaves any given dest untouched.
            If source Is Nothing Then
                Return Nothing

            Else
                '---------------------------------------------------------------------------------------
                ' Destª[ÓÝÌ»øè
                '---------------------------------------------------------------------------------------
                If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CTrackInfo

                '---------------------------------------------------------------------------------------
                ' Source->DestÌoÍÏX
                '---------------------------------------------------------------------------------------
                With dest
                    ' Passing Nothing makes TrackSetting always a new object. On a reused dest,
                    ' this replaces the old setting rather than updating it.
                    .TrackSetting = CTrack.ConvertTrackSetting(source.TrackSetting, Nothing)
                    ' When the source has no counter block, a reused dest keeps its previous
                    ' TrackCounter unchanged.
                    If Not source.TrackCounter Is Nothing Then
                        ' A fresh counter block replaces the old one, so counts from a reused slot
                        ' never mix with the source's counts.
                        .TrackCounter = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTrackCounter
                        With .TrackCounter
                            .TrackID = source.TrackCounter.TrackID
                            .TrackType = source.TrackCounter.TrackType
                            ' Nothing assigned to an Integer gives 0, and each For below resets i
                            ' anyway.
                            Dim i As Integer = Nothing

                            .TotalCounterList = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection()
                            ' Each of the five lists is rebuilt from scratch in source index
                            ' order, with a new V34 element per entry. The source lists are read
                            ' through Count without a check, so they must not be Nothing. An empty
                            ' source list gives an empty V34 list.
                            For i = 0 To source.TrackCounter.TotalCounterList.Count - 1
                                .TotalCounterList.Add(CTrack.ConvertTypeCounter(source.TrackCounter.TotalCounterList(i), Nothing))
                            Next
                            .CopyCounterList = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection()
                            For i = 0 To source.TrackCounter.CopyCounterList.Count - 1
                                .CopyCounterList.Add(CTrack.ConvertTypeCounter(source.TrackCounter.CopyCounterList(i), Nothing))
                            Next
                            .PrintCounterList = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection()
                            For i = 0 To source.TrackCounter.PrintCounterList.Count - 1
                                .PrintCounterList.Add(CTrack.ConvertTypeCounter(source.TrackCounter.PrintCounterList(i), Nothing))
                            Next
                            .ScanFaxCounterList = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection()
                            For i = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
                                .ScanFaxCounterList.Add(CTrack.ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList(i), Nothing))
                            Next
                            .TotalSizeCounterList = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CSizeCounterCollection()
                            For i = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
                                .TotalSizeCounterList.Add(CTrack.ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList(i), Nothing))
                            Next
                        End With
                    End If
                    ' The flag is mapped rather than assigned, because the V30 and V34 edit flags
                    ' are separate enum types from different CEnumDefine classes.
                    .EditFlag = GetEditFlag(source.EditFlag)
                    .IsExecuteCounterClear = source.IsExecuteCounterClear
                End With

                Return dest

            End If

        End Function
#End Region

#Region "ê³\"
#Region "ConvertTrackSetting"
        ''' <summary>
        ''' Copies scalar fields directly and nested groups into dest's own sub-objects. TotalPrint,
        ''' BwPrint, ColorPrint, ColorSend and BoxNumberLimit must therefore already exist on dest.
        ''' Source fields are read without a Nothing check, so source must be set. Because dest is
        ''' ByRef, a caller passing a Nothing variable gets the new object back in it.
        ''' </summary>
        Public Shared Function ConvertTrackSetting(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTrackSetting, _
                        ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTrackSetting) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTrackSetting

            '---------------------------------------------------------------------------------------
            ' Destª[ÓÝÌ»øè
            '---------------------------------------------------------------------------------------
            If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTrackSetting

            '---------------------------------------------------------------------------------------
            ' Source->DestÌoÍÏX
            '---------------------------------------------------------------------------------------
            With dest
                .TrackID = source.TrackID
                .TrackType = source.TrackType
                .TrackName = source.TrackName
                .TrackInfo = source.TrackInfo
                .EnableTrackPassword = source.EnableTrackPassword
                .TrackPassword = source.TrackPassword
                ' TotalPrint carries only Limit and IsLimitOn. BwPrint and ColorPrint below also
                ' carry IsPrint.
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

                ' ColorSend
                With .ColorSend
                    .IsSend = source.ColorSend.IsSend
                End With

                ' BoxNumberLimit
                With .BoxNumberLimit
                    ' Both pairs are copied independently: IsLimitOn with Limit, and LimitOn with
                    ' LimitValue. Neither pair is derived from the other.
                    .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                    .Limit = source.BoxNumberLimit.Limit
                    .LimitOn = source.BoxNumberLimit.LimitOn
                    .LimitValue = source.BoxNumberLimit.LimitValue
                End With

            End With

            Return dest

        End Function
#End Region

#Region "ConvertTypeCounter"
        ''' <summary>
        ''' Copies CounterType and Count into dest, creating dest when it is Nothing. ConvertItem
        ''' passes a literal Nothing, so each list entry gets its own new object.
        ''' </summary>
        Public Shared Function ConvertTypeCounter(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter, _
                        ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounter) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounter

            '---------------------------------------------------------------------------------------
            ' Destª[ÓÝÌ»øè
            '---------------------------------------------------------------------------------------
            If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounter

            '---------------------------------------------------------------------------------------
            ' Source->DestÌoÍÏX
            '---------------------------------------------------------------------------------------
            With dest
                .CounterType = source.CounterType
                .Count = source.Count
            End With

            Return dest

        End Function
#End Region

#Region "ConvertSizeCounter"
        ''' <summary>
        ''' Works like ConvertTypeCounter, but carries SizeCode and Count. ConvertItem passes
        ''' Nothing, so each size entry is a new V34 object.
        ''' </summary>
        Public Shared Function ConvertSizeCounter(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter, _
                        ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CSizeCounter) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CSizeCounter

            '---------------------------------------------------------------------------------------
            ' Destª[ÓÝÌ»øè
            '---------------------------------------------------------------------------------------
            If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CSizeCounter

            '---------------------------------------------------------------------------------------
            ' Source->DestÌoÍÏX
            '---------------------------------------------------------------------------------------
            With dest
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With

            Return dest

        End Function
#End Region
#End Region
    End Class
End Namespace
