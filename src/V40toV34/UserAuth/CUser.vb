' Converts user authentication records from the V40 data objects into the V34 ones.
' CreateCollection builds a new V34 list with one converted entry per source entry. MoveCollection
' instead writes converted entries into slots of an existing V34 list that are flagged for delete
' or update. Both rely on ConvertItem, which copies the edit flag and counter-clear switch,
' rebuilds the auth setting through ConvertAuthUserSetting, and rebuilds the counter lists through
' ConvertTypeCounter and ConvertSizeCounter. Each helper creates its destination object when
' handed Nothing and otherwise fills the object passed in.
Imports V40 = DRADEVIO.bt.psa.v4.DataObjectV40
Imports V34 = DRADEVIO.bt.psa.v4.DataObjectV34

Namespace V40toV34.UserAuth
    ''' <summary>
    ''' Holds only shared functions and no fields, so no state carries over between calls.
    ''' </summary>
    Public Class CUser
#Region "===New V40 - Convert==="
        ''' <summary>
        ''' Passing Nothing as the destination makes ConvertItem create every V34 entry, so the
        ''' result shares no entry objects with any existing list. An empty source gives an empty
        ''' list, and a Nothing source entry is added as Nothing because ConvertItem returns Nothing
        ''' for it.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As V40.Device.UserAuth.CUserInfoCollection _
                                                           ) As V34.Device.UserAuth.CUserInfoCollection
            Dim destList As New V34.Device.UserAuth.CUserInfoCollection()

            For Each _V40 As V40.Device.UserAuth.CUserInfo In sourceList
                destList.Add(ConvertItem(_V40, Nothing))
            Next
            Return destList
        End Function

        ''' <summary>
        ''' Reuses slots in destList instead of appending, then returns how many it wrote. Example:
        ''' dest flags NONE, UPDATE, DELETE, NEW with start 0 record indices 1 and 2. Source flags
        ''' NEW, DELETE, UPDATE, NONE then put source 0 into index 1 and source 2 into index 2. The
        ''' limit of two slots is reached before source 3, so the result is 2.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As V40.Device.UserAuth.CUserInfoCollection _
                                                 , ByRef destList As V34.Device.UserAuth.CUserInfoCollection _
                                                 , ByVal intStartIndex As Integer _
                                                 ) As Integer
            Dim i As Integer    'for index

            ' Holds the qualifying dest indices in ascending order. It stays Nothing when none
            ' qualify, which the lngMapCount check below guards against.
            Dim lngArrayIndex() As Integer = Nothing
            Dim lngMapCount As Integer = 0
            ' Counts the source entries written so far and also serves as the next position to
            ' read in lngArrayIndex.
            Dim j2 As Integer = 0

            With destList
                ' Returns 0 when intStartIndex is past the last index, so a start on the
                ' final entry scans that entry only.
                If intStartIndex > .Count - 1 Then
                    Return 0
                End If

                For i = intStartIndex To .Count - 1
                    Select Case .Item(i).EditFlag
                        Case V34.Device.Common.CEnumDefine.EEditFlag.DELETE_RECORD, V34.Device.Common.CEnumDefine.EEditFlag.UPDATE_RECORD
                            'nothing to do, only record item
                        Case Else
                            Continue For
                    End Select

                    ' Grows the array by one element for each qualifying slot while keeping the
                    ' indices already stored.
                    ReDim Preserve lngArrayIndex(lngMapCount)
                    lngArrayIndex(lngMapCount) = i
                    lngMapCount = lngMapCount + 1
                Next

                If lngMapCount > 0 Then
                    ' Each source entry flagged none, new or update takes the next recorded slot.
                    ' Such entries beyond the recorded slots are not written.
                    For Each _V40 As V40.Device.UserAuth.CUserInfo In sourceList
                        Select Case _V40.EditFlag
                            Case V40.Device.Common.CEnumDefine.EEditFlag.NONE _
                                , V40.Device.Common.CEnumDefine.EEditFlag.NEW_RECORD _
                                , V40.Device.Common.CEnumDefine.EEditFlag.UPDATE_RECORD

                                If j2 >= lngMapCount Then Exit For
                                ' ConvertItem fills the existing dest entry in place and
                                ' overwrites its edit flag with one derived from the source, so a
                                ' slot flagged DELETE_RECORD takes on the source's flag.
                                ConvertItem(_V40, .Item(lngArrayIndex(j2)))
                                j2 = j2 + 1
                            Case Else
                                'do nothing, only sync and log items
                        End Select
                    Next
                End If
            End With

            ' Zero when no slot qualified or when no source entry had a writable flag.
            Return j2
        End Function

        ''' <summary>
        ''' Returns Nothing for a Nothing source and leaves dest untouched. When a part of source is
        ''' Nothing, the matching part of dest is kept as it was, which matters when MoveCollection
        ''' passes an existing entry.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As V40.Device.UserAuth.CUserInfo _
                                                                       , ByVal dest As V34.Device.UserAuth.CUserInfo) As V34.Device.UserAuth.CUserInfo
            Dim intCnt As Integer
            Dim intLoopCnt As Integer

            If source Is Nothing Then
                Return Nothing
            End If

            If dest Is Nothing Then
                dest = New V34.Device.UserAuth.CUserInfo()
            End If

            With dest
                If Not source.AuthUserSetting Is Nothing Then
                    ' Passing Nothing makes a new setting object, so any setting already on dest
                    ' is replaced rather than updated.
                    .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)
                End If
                If Not source.AuthCounter Is Nothing Then
                    ' A new counter object is built on every call, so counters already on dest are
                    ' discarded, not merged.
                    .AuthCounter = New V34.Device.UserAuth.Parameter.CAuthCounter

                    With .AuthCounter
                        .AuthNo = source.AuthCounter.AuthNo
                        .UserType = source.AuthCounter.UserType

                        intCnt = 0

                        .TotalCounterList = New V34.Device.UserAuth.Parameter.CTypeCounterCollection()
                        ' Each list is copied entry by entry, with a new V34 counter per item. The
                        ' source lists are read without a Nothing check, and an empty source list
                        ' gives an empty dest list.
                        For intCnt = 0 To source.AuthCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList(intCnt), Nothing))
                        Next

                        .CopyCounterList = New V34.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For intCnt = 0 To source.AuthCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList(intCnt), Nothing))
                        Next

                        .PrintCounterList = New V34.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For intCnt = 0 To source.AuthCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList(intCnt), Nothing))
                        Next

                        .ScanFaxCounterList = New V34.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For intCnt = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(intCnt), Nothing))
                        Next

                        .TotalSizeCounterList = New V34.Device.UserAuth.Parameter.CSizeCounterCollection()
                        For intCnt = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(intCnt), Nothing))
                        Next

                    End With
                End If

                ' This runs only when source.AuthUserSetting is present, so a Nothing setting
                ' is skipped here.
                If Not source.AuthUserSetting Is Nothing Then
                    ' Writes into the setting object that ConvertAuthUserSetting just created
                    ' above, adding the refer level values that ConvertAuthUserSetting does not
                    ' copy.
                    With .AuthUserSetting.ReferLicence.ReferLevelSetting
                        .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                        .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                    End With

                    With .AuthUserSetting.ReferLicence.ReferGroupSetting
                        ' Groups are not taken from source. Twenty groups numbered "1" to "20" are
                        ' added.
                        For intLoopCnt = 1 To 20
                            Dim _V34 As New V34.Device.UserAuth.Parameter.CUserReferLicenceGroup()
                            _V34.ReferGroupNo = intLoopCnt.ToString()
                            ' Appends to whatever list the new setting already holds, without
                            ' clearing it first.
                            .ReferGroupList.Add(_V34)
                        Next
                    End With
                End If

                ' The edit flag is mapped through Common.CCommon rather than assigned directly,
                ' because the V40 and V34 flag enums are separate types.
                .EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear
            End With
            Return dest
        End Function

        ''' <summary>
        ''' source must not be Nothing, since its members are read directly. dest is ByRef, so a
        ''' caller passing a Nothing variable gets the new object both in that variable and as the
        ''' return value.
        ''' </summary>
        Public Shared Function ConvertAuthUserSetting(ByVal source As V40.Device.UserAuth.Parameter.CAuthUserSetting _
                                                        , ByRef dest As V34.Device.UserAuth.Parameter.CAuthUserSetting _
                                                        ) As V34.Device.UserAuth.Parameter.CAuthUserSetting
            If dest Is Nothing Then
                dest = New V34.Device.UserAuth.Parameter.CAuthUserSetting
            End If

            With dest
                .AuthNo = source.AuthNo
                .UserType = source.UserType
                .Address = source.Address
                .UserName = source.UserName
                .OverWritePassword = source.OverWritePassword
                .Password = source.Password
                .TargetTrackType = source.TargetTrackType
                .TrackID = source.TrackID
                .TrackName = source.TrackName
                .IconID = source.IconID

                ' Nested groups such as FunctionLimit are written into sub-objects that dest
                ' already holds rather than replaced. Those sub-objects must therefore exist on a
                ' newly created dest, and the matching ones must exist on source.
                With .FunctionLimit
                    .IsEnablePrint = source.FunctionLimit.IsEnablePrint
                    .IsEnableScan = source.FunctionLimit.IsEnableScan
                    .IsEnablePrintSend = source.FunctionLimit.IsEnablePrintSend
                    .IsEnableCopy = source.FunctionLimit.IsEnableCopy
                    .IsEnableFaxSend = source.FunctionLimit.IsEnableFaxSend
                    .IsEnableBox = source.FunctionLimit.IsEnableBox
                    .IsEnableAddressManualInput = source.FunctionLimit.IsEnableAddressManualInput
                    .IsEnableScanToUsb = source.FunctionLimit.IsEnableScanToUsb
                End With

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

                ' The IsLimitOn/Limit pair and the LimitOn/LimitValue pair are each copied
                ' one-to-one, with no conversion between the two pairs.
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
        ''' Copies the counter type and count. ConvertItem always passes Nothing here, so each call
        ''' yields a new counter.
        ''' </summary>
        Public Shared Function ConvertTypeCounter(ByVal source As V40.Device.UserAuth.Parameter.CTypeCounter _
                                                    , ByRef dest As V34.Device.UserAuth.Parameter.CTypeCounter _
                                                    ) As V34.Device.UserAuth.Parameter.CTypeCounter
            If dest Is Nothing Then
                dest = New V34.Device.UserAuth.Parameter.CTypeCounter
            End If

            With dest
                .CounterType = source.CounterType
                .Count = source.Count
            End With

            Return dest
        End Function

        ''' <summary>
        ''' Follows the same pattern as ConvertTypeCounter, with SizeCode in place of the counter
        ''' type.
        ''' </summary>
        Public Shared Function ConvertSizeCounter(ByVal source As V40.Device.UserAuth.Parameter.CSizeCounter _
                                                    , ByRef dest As V34.Device.UserAuth.Parameter.CSizeCounter _
                                                    ) As V34.Device.UserAuth.Parameter.CSizeCounter
            If dest Is Nothing Then
                dest = New V34.Device.UserAuth.Parameter.CSizeCounter
            End If

            With dest
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With

            Return dest
        End Function

#End Region
    End Class
End Namespace
