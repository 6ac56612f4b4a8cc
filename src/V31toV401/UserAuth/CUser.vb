' Converts V3.1 user-authentication records into V4.01 objects. CreateCollection builds a new
' destination list with one new item per source entry. MoveCollection instead writes into
' destination items that already exist and are flagged as added or updated. Both send each record
' through ConvertItem, which passes nested parts to ConvertAuthUserSetting, ConvertTypeCounter and
' ConvertSizeCounter and maps the edit flag through CCommon.GetEditFlag. Each converter creates
' its target object when given Nothing and otherwise overwrites the object it is handed.
Imports V31UserAuth = DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth
Imports V31Param = DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter
Imports V31Common = DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common
Imports V401UserAuth = DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth
Imports V401Param = DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter
Imports V401Common = DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V31toV401.Common

Namespace V31toV401.UserAuth
Public Class CUser

    ''' <summary>
    ''' Each source item is converted with a Nothing target, so every entry gets a new V401 object.
    ''' A Nothing entry in the source list adds Nothing, because ConvertItem returns Nothing for it.
    ''' An empty source list gives an empty collection.
    ''' </summary>
    Public Shared Function CreateCollection(ByVal sourceList As V31UserAuth.CUserInfoCollection) As Global.DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfoCollection

        Dim P_Dest As New V401UserAuth.CUserInfoCollection

        For Each P_Source As V31UserAuth.CUserInfo In sourceList
            P_Dest.Add(ConvertItem(P_Source, Nothing))
        Next

        Return P_Dest

    End Function

    ''' <summary>
    ''' Pairs source records with eligible destination items in order and overwrites those items in
    ''' place. It returns how many pairs were converted. The collection itself is never replaced or
    ''' resized.
    ''' </summary>
    Public Shared Function MoveCollection(ByVal sourceList As V31UserAuth.CUserInfoCollection, _
                                        ByRef destList As V401UserAuth.CUserInfoCollection, _
                                        ByVal intStartIndex As Integer) As Integer

        Dim i As Integer
        Dim P_Index As Integer
        ' Holds the indexes of destination items flagged ADDDATA or UPDDATA, growing by one slot
        ' per match through ReDim Preserve. It stays Nothing when there is no match, which the
        ' P_EditFlagCnt check guards.
        Dim P_EditFlagList() As Integer = Nothing
        Dim P_EditFlagCnt As Integer = 0
        Dim P_ConvertCnt As Integer = 0

        With destList
            ' Scanning starts only when intStartIndex is at or below the last index, so a start
            ' past the end converts nothing and returns 0.
            If intStartIndex <= .Count - 1 Then
                ' Example: with five destination items, a start of 1, and items 2 and 4 flagged
                ' ADDDATA or UPDDATA, the list becomes {2, 4} and the count becomes 2.
                For i = intStartIndex To .Count - 1
                    Select Case .Item(i).EditFlag
                        Case V401Common.CEnumDefine.EEditFlag.ADDDATA, V401Common.CEnumDefine.EEditFlag.UPDDATA
                            ReDim Preserve P_EditFlagList(P_EditFlagCnt)
                            P_EditFlagList(P_EditFlagCnt) = i
                            P_EditFlagCnt += 1
                    End Select
                Next i
                If P_EditFlagCnt > 0 Then
                    ' Only source records flagged NODATA, ADDDATA or UPDDATA take a slot; any
                    ' other flag is skipped. The n-th qualifying record fills the item at
                    ' P_EditFlagList(n). Continuing the example, sources flagged ADDDATA, then
                    ' another flag, then UPDDATA fill items 2 and 4, and the method returns 2.
                    For Each P_Dev As V31UserAuth.CUserInfo In sourceList
                        Select Case P_Dev.EditFlag
                            Case V31Common.CEnumDefine.EEditFlag.NODATA, V31Common.CEnumDefine.EEditFlag.ADDDATA, V31Common.CEnumDefine.EEditFlag.UPDDATA
                                ' Stops once every collected slot is filled. If there are fewer
                                ' qualifying sources than slots, the leftover items stay untouched
                                ' and the returned count is lower.
                                If P_ConvertCnt >= P_EditFlagCnt Then Exit For
                                ConvertItem(P_Dev, .Item(P_EditFlagList(P_ConvertCnt)))
                                P_ConvertCnt += 1
                        End Select
                    Next
                End If
            End If
        End With

        Return P_ConvertCnt

    End Function

    ''' <summary>
    ''' Returns Nothing for a Nothing source. Otherwise it fills dest, creating it when Nothing, and
    ''' returns it. Because dest is passed ByVal, a newly created object reaches the caller only
    ''' through the return value.
    ''' </summary>
    Public Shared Function ConvertItem(ByVal source As V31UserAuth.CUserInfo, ByVal dest As V401UserAuth.CUserInfo) As V401UserAuth.CUserInfo


        If source Is Nothing Then
            Return Nothing
        Else
            If dest Is Nothing Then dest = New V401UserAuth.CUserInfo()


            With dest
                If source.AuthUserSetting IsNot Nothing Then
                    ' A Nothing target is passed, so a freshly built setting replaces any
                    ' AuthUserSetting that dest already held, including items reused by
                    ' MoveCollection.
                    .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)
                End If

                If source.UserAuthData IsNot Nothing Then
                    ' Writes into the UserAuthData object dest already holds; none is created
                    ' here.
                    With .UserAuthData
                        ' A record whose method is "BiometricAuth" leaves the destination auth
                        ' data and card auth data as they were. Every other method copies the
                        ' fields across.
                        If source.UserAuthData.DeviceAuthMethod <> "BiometricAuth" Then
                            .DeviceAuthMethod = source.UserAuthData.DeviceAuthMethod
                            .AuthNo = source.UserAuthData.AuthNo
                            .AuthDataSize = source.UserAuthData.AuthDataSize
                            .AuthData = source.UserAuthData.AuthData
                            .CardType = source.UserAuthData.CardType
                            ' This runs after the setting is rebuilt above, so the copied
                            ' CardAuthData lands on the new setting and is not overwritten.
                            If source.AuthUserSetting IsNot Nothing Then dest.AuthUserSetting.CardAuthData = source.AuthUserSetting.CardAuthData
                        End If
                    End With
                End If

                If source.AuthCounter IsNot Nothing Then
                    ' A new counter object is built on each call, and every counter list is
                    ' rebuilt from scratch. Each destination list therefore has exactly as many
                    ' entries as its source list.
                    .AuthCounter = New V401Param.CAuthCounter

                    With .AuthCounter
                        .AuthNo = source.AuthCounter.AuthNo
                        .UserType = source.AuthCounter.UserType

                        Dim i As Integer

                        i = 0

                        .TotalCounterList = New Global.DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.AuthCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList(i), Nothing))
                        Next

                        .CopyCounterList = New Global.DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.AuthCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList(i), Nothing))
                        Next

                        .PrintCounterList = New Global.DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.AuthCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList(i), Nothing))
                        Next

                        .ScanFaxCounterList = New Global.DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(i), Nothing))
                        Next

                        .TotalSizeCounterList = New Global.DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounterCollection
                        For i = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(i), Nothing))
                        Next
                    End With
                End If

                If source.AuthUserSetting IsNot Nothing Then
                    '2012/08/03 ı͉ޑΉ Start ->
                    'ֈ͕ύXȂ̂őΉǉ
                    With .AuthUserSetting.ReferLicence.ReferLevelSetting
                        ' The refer level is copied only when source.AuthUserSetting is set, using the
                        ' same null check as above.
                        .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                        ' Writes into the ReferLicence of the setting that was rebuilt at the
                        ' start of this method.
                        .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                    End With

                    '2012/08/03 ı͉ޑΉ End <-

                    ' ---SLCǉ(H23.09.02)---- >>>>
                    'ز۸װ׸ޗpɏl20Ay
                    '2012/08/03 ı͉ޑΉ Start ->
                    With .AuthUserSetting.ReferLicence.ReferGroupSetting
                        Dim RtnListItem As V401Param.CUserReferLicenceGroup
                        ' Appends 20 groups numbered "1" to "20", as strings, to ReferGroupList.
                        ' No source data is used, so every converted user gets the same twenty
                        ' group entries.
                        For i As Int32 = 1 To 20
                            RtnListItem = New V401Param.CUserReferLicenceGroup
                            With RtnListItem
                                .ReferGroupNo = i.ToString
                            End With
                            .ReferGroupList.Add(RtnListItem)
                        Next
                    End With

                    '2012/08/03 ı͉ޑΉ End <-
                End If

                ' The V3.1 edit flag is translated through CCommon.GetEditFlag rather than copied
                ' directly, because the two enums belong to different versions.
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear
            End With

            Return dest
        End If

    End Function


    ''' <summary>
    ''' Copies the setting field by field. The source and its nested parts are read without a
    ''' Nothing check, so callers must pass a complete source. Nested groups such as FunctionLimit
    ''' are written into sub-objects dest already holds. Because dest is ByRef, a newly created
    ''' object is also assigned back to the caller's variable.
    ''' </summary>
    Public Shared Function ConvertAuthUserSetting(ByVal source As V31Param.CAuthUserSetting, ByRef dest As V401Param.CAuthUserSetting) As V401Param.CAuthUserSetting
        If dest Is Nothing Then dest = New V401Param.CAuthUserSetting()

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
            With .FunctionLimit
                .IsEnablePrint = source.FunctionLimit.IsEnablePrint
                .IsEnableScan = source.FunctionLimit.IsEnableScan
                .IsEnablePrintSend = source.FunctionLimit.IsEnablePrintSend
                .IsEnableCopy = source.FunctionLimit.IsEnableCopy
                .IsEnableFaxSend = source.FunctionLimit.IsEnableFaxSend
                .IsEnableBox = source.FunctionLimit.IsEnableBox
            End With
            With .TotalPrint
                ' The total-print group carries only a limit and its on flag. The black-and-white
                ' and colour groups below also carry IsPrint.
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

            ' 2011/07/12 ڍA Start >>>>>
            With .ColorSend
                ' Only IsSend is carried over for colour sending.
                .IsSend = source.ColorSend.IsSend
            End With
            ' 2011/07/12 ڍA End <<<<<<


            With .BoxNumberLimit
                ' IsLimitOn/Limit and LimitOn/LimitValue are separate fields, and all four are
                ' copied as they stand.
                .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                .Limit = source.BoxNumberLimit.Limit
                .LimitOn = source.BoxNumberLimit.LimitOn
                .LimitValue = source.BoxNumberLimit.LimitValue
            End With
        End With

        Return dest
    End Function

    ''' <summary>
    ''' Copies the counter type and count into dest, creating it when Nothing. Because dest is
    ''' ByRef, a new object is also returned through that argument.
    ''' </summary>
    Public Shared Function ConvertTypeCounter(ByVal source As V31Param.CTypeCounter, ByRef dest As V401Param.CTypeCounter) As V401Param.CTypeCounter
        If dest Is Nothing Then dest = New V401Param.CTypeCounter()

        With dest
            .CounterType = source.CounterType
            .Count = source.Count
        End With

        Return dest
    End Function

    ''' <summary>
    ''' Works the same way as ConvertTypeCounter, but pairs a size code with its count.
    ''' </summary>
    Public Shared Function ConvertSizeCounter(ByVal source As V31Param.CSizeCounter, ByRef dest As V401Param.CSizeCounter) As V401Param.CSizeCounter
        If dest Is Nothing Then dest = New V401Param.CSizeCounter()

        With dest
            .SizeCode = source.SizeCode
            .Count = source.Count
        End With

        Return dest
    End Function

End Class
End Namespace
