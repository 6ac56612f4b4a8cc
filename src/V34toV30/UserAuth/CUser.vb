' Converts user-authentication records from the V34 data objects into the V30 data objects.
' CreateCollection builds a new V30 collection by passing each V34 item to ConvertItem.
' MoveCollection instead overwrites V30 items that are already in the collection. ConvertItem
' fills the user settings through ConvertAuthUserSetting. When the source has an AuthCounter, it
' also rebuilds each counter list through ConvertTypeCounter and ConvertSizeCounter, and the edit
' flag is mapped through CCommon.GetEditFlag.
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v3.DataObjectV30
Imports DRADEVIO.bt.psa.v3.DataConvertV30
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V34toV30.Common

Namespace V34toV30.UserAuth
    Public Class CUser
        ''' <summary>
        ''' Each source item becomes a new V30 item, because Nothing is passed as the destination. A
        ''' Nothing source item adds Nothing to the result, since ConvertItem returns Nothing for
        ''' it, and an empty source gives an empty collection.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As DataObjectV34.Device.UserAuth.CUserInfoCollection) As DataObjectV30.Device.UserAuth.CUserInfoCollection
            Dim destList As New DataObjectV30.Device.UserAuth.CUserInfoCollection()
            Dim objDataSetting As DataObjectV34.Device.UserAuth.CUserInfo
            For Each objDataSetting In sourceList
                destList.Add(CUser.ConvertItem(objDataSetting, Nothing))
            Next
            Return destList
        End Function

        ''' <summary>
        ''' Reuses V30 items from intStartIndex onward whose EditFlag is Update or Delete, and
        ''' writes V34 items flagged None, Add or Update into them in order, returning how many were
        ''' written. Example: destination flags None, Update, Delete, Update with start 1 give slots
        ''' 1, 2, 3; source flags Add, Delete, Update then fill slot 1 from source 0, skip source 1,
        ''' and fill slot 2 from source 2, returning 2.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As DataObjectV34.Device.UserAuth.CUserInfoCollection, ByRef destList As DataObjectV30.Device.UserAuth.CUserInfoCollection, ByVal intStartIndex As Integer) As Integer
            Dim index As Integer
            ' The buffer grows by one element per matching slot through ReDim Preserve and stays
            ' Nothing when no slot matches, which the valueIndex check further down guards
            ' against.
            Dim indexBuffer() As Integer = Nothing
            Dim valueIndex As Integer = 0
            Dim changeIndex As Integer = 0
            Dim objDataSetting As DataObjectV34.Device.UserAuth.CUserInfo
            With destList
                ' A start index past the last item skips all work, and the method returns 0.
                If (intStartIndex <= (.Count - 1)) Then
                    For index = intStartIndex To (.Count - 1)
                        Select Case (.Item(index).EditFlag)
                            Case DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Update, DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Delete
                                ReDim Preserve indexBuffer(valueIndex)
                                indexBuffer(valueIndex) = index
                                valueIndex += 1
                        End Select
                    Next
                    If (valueIndex > 0) Then
                        For Each objDataSetting In sourceList
                            Select Case objDataSetting.EditFlag
                                Case DataObjectV34.Device.Common.CEnumDefine.EEditFlag.None, DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Add, DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Update
                                    ' Once every collected slot has been filled, the remaining
                                    ' source items are ignored.
                                    If (changeIndex >= valueIndex) Then
                                        Exit For
                                    End If
                                    ' The return value is not needed, because ConvertItem writes
                                    ' into the existing V30 object passed as dest.
                                    CUser.ConvertItem(objDataSetting, .Item(indexBuffer(changeIndex)))
                                    changeIndex += 1
                            End Select
                        Next
                    End If
                End If
            End With
            Return changeIndex
        End Function

        ''' <summary>
        ''' Returns Nothing for a Nothing source; otherwise it fills dest, creating dest when it is
        ''' Nothing. AuthUserSetting is always replaced by a new object, because Nothing is passed
        ''' to ConvertAuthUserSetting, so any setting already on a reused dest is not kept.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DataObjectV34.Device.UserAuth.CUserInfo, ByVal dest As DataObjectV30.Device.UserAuth.CUserInfo) As DataObjectV30.Device.UserAuth.CUserInfo
            If (source Is Nothing) Then
                Return Nothing
            End If
            If (dest Is Nothing) Then
                dest = New DataObjectV30.Device.UserAuth.CUserInfo()
            End If

            Dim index As Integer
            Dim referLicenceGroup As DataObjectV30.Device.UserAuth.Parameter.CUserReferLicenceGroup
            With dest
                .AuthUserSetting = CUser.ConvertAuthUserSetting(source.AuthUserSetting, Nothing)
                ' The counters and the refer-licence sections are written only when the source has
                ' an AuthCounter. Otherwise dest.AuthCounter keeps whatever value it already had.
                If (Not (source.AuthCounter Is Nothing)) Then
                    '----------ValueObject
                    .AuthCounter = New DataObjectV30.Device.UserAuth.Parameter.CAuthCounter()
                    With .AuthCounter
                        .AuthNo = source.AuthCounter.AuthNo
                        .UserType = source.AuthCounter.UserType
                        index = 0
                        ' Each counter list is created anew before copying, so counters on a
                        ' reused dest are discarded rather than merged.
                        .TotalCounterList = New DataObjectV30.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For index = 0 To (source.AuthCounter.TotalCounterList.Count - 1)
                            .TotalCounterList.Add(CUser.ConvertTypeCounter(source.AuthCounter.TotalCounterList(index), Nothing))
                        Next
                        .CopyCounterList = New DataObjectV30.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For index = 0 To (source.AuthCounter.CopyCounterList.Count - 1)
                            .CopyCounterList.Add(CUser.ConvertTypeCounter(source.AuthCounter.CopyCounterList(index), Nothing))
                        Next
                        .PrintCounterList = New DataObjectV30.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For index = 0 To (source.AuthCounter.PrintCounterList.Count - 1)
                            .PrintCounterList.Add(CUser.ConvertTypeCounter(source.AuthCounter.PrintCounterList(index), Nothing))
                        Next
                        .ScanFaxCounterList = New DataObjectV30.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For index = 0 To (source.AuthCounter.ScanFaxCounterList.Count - 1)
                            .ScanFaxCounterList.Add(CUser.ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(index), Nothing))
                        Next
                        .TotalSizeCounterList = New DataObjectV30.Device.UserAuth.Parameter.CSizeCounterCollection()
                        For index = 0 To (source.AuthCounter.TotalSizeCounterList.Count - 1)
                            .TotalSizeCounterList.Add(CUser.ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(index), Nothing))
                        Next
                    End With
                    '----------ValueObject
                    '----------ReferLevel
                    With .AuthUserSetting.ReferLicence.ReferLevelSetting
                        ' The refer-level values are read from the source settings and written
                        ' into the V30 setting object that was just created for dest.
                        .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                        .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                    End With
                    '----------ReferLevel
                    '----------ReferGroup
                    With .AuthUserSetting.ReferLicence.ReferGroupSetting
                        ' Adds twenty groups whose only value is their number as a string, "1"
                        ' through "20". No group data is read from the source.
                        For index = 1 To 20
                            referLicenceGroup = New DataObjectV30.Device.UserAuth.Parameter.CUserReferLicenceGroup()
                            referLicenceGroup.ReferGroupNo = index.ToString()
                            .ReferGroupList.Add(referLicenceGroup)
                        Next
                    End With
                    '----------ReferGroup
                End If


                ' The edit flag and the counter-clear switch are copied whether or not the source
                ' has an AuthCounter.
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear

            End With
            Return dest
        End Function

        ''' <summary>
        ''' Copies the scalar fields and the nested limit groups into the V30 setting. When the
        ''' ByRef argument is Nothing, a new object is created and stored there, so the caller's
        ''' variable also receives it.
        ''' </summary>
        Public Shared Function ConvertAuthUserSetting(ByVal objV34AuthUserSetting As DataObjectV34.Device.UserAuth.Parameter.CAuthUserSetting, ByRef objV30AuthUserSetting As DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting) As DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting
            If (objV30AuthUserSetting Is Nothing) Then
                objV30AuthUserSetting = New DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting
            End If
            With objV30AuthUserSetting
                .AuthNo = objV34AuthUserSetting.AuthNo
                .UserType = objV34AuthUserSetting.UserType
                .Address = objV34AuthUserSetting.Address
                .UserName = objV34AuthUserSetting.UserName
                .OverWritePassword = objV34AuthUserSetting.OverWritePassword
                .Password = objV34AuthUserSetting.Password
                .TargetTrackType = objV34AuthUserSetting.TargetTrackType
                .TrackID = objV34AuthUserSetting.TrackID
                .TrackName = objV34AuthUserSetting.TrackName
                ' The nested V30 members are assigned field by field on the instances the V30
                ' object already holds, not replaced with new objects.
                With .FunctionLimit
                    .IsEnablePrint = objV34AuthUserSetting.FunctionLimit.IsEnablePrint
                    .IsEnableScan = objV34AuthUserSetting.FunctionLimit.IsEnableScan
                    .IsEnablePrintSend = objV34AuthUserSetting.FunctionLimit.IsEnablePrintSend
                    .IsEnableCopy = objV34AuthUserSetting.FunctionLimit.IsEnableCopy
                    .IsEnableFaxSend = objV34AuthUserSetting.FunctionLimit.IsEnableFaxSend
                    .IsEnableBox = objV34AuthUserSetting.FunctionLimit.IsEnableBox
                End With
                With .TotalPrint
                    .Limit = objV34AuthUserSetting.TotalPrint.Limit
                    .IsLimitOn = objV34AuthUserSetting.TotalPrint.IsLimitOn
                End With
                With .BwPrint
                    .IsLimitOn = objV34AuthUserSetting.BwPrint.IsLimitOn
                    .IsPrint = objV34AuthUserSetting.BwPrint.IsPrint
                    .Limit = objV34AuthUserSetting.BwPrint.Limit
                End With
                With .ColorPrint
                    .IsLimitOn = objV34AuthUserSetting.ColorPrint.IsLimitOn
                    .IsPrint = objV34AuthUserSetting.ColorPrint.IsPrint
                    .Limit = objV34AuthUserSetting.ColorPrint.Limit
                End With
                ' Only IsSend is carried over for colour sending.
                With .ColorSend
                    .IsSend = objV34AuthUserSetting.ColorSend.IsSend
                End With
                ' Both pairs, Limit with IsLimitOn and LimitValue with LimitOn, are copied as
                ' separate fields.
                With .BoxNumberLimit
                    .IsLimitOn = objV34AuthUserSetting.BoxNumberLimit.IsLimitOn
                    .Limit = objV34AuthUserSetting.BoxNumberLimit.Limit
                    .LimitOn = objV34AuthUserSetting.BoxNumberLimit.LimitOn
                    .LimitValue = objV34AuthUserSetting.BoxNumberLimit.LimitValue
                End With
            End With
            Return objV30AuthUserSetting
        End Function

        ''' <summary>
        ''' Copies the counter type and its count, creating the V30 counter through the ByRef
        ''' argument when it is Nothing.
        ''' </summary>
        Public Shared Function ConvertTypeCounter(ByVal objV34UserTypeCounter As DataObjectV34.Device.UserAuth.Parameter.CTypeCounter, ByRef objV30UserTypeCounter As DataObjectV30.Device.UserAuth.Parameter.CTypeCounter) As DataObjectV30.Device.UserAuth.Parameter.CTypeCounter
            If (objV30UserTypeCounter Is Nothing) Then
                objV30UserTypeCounter = New DataObjectV30.Device.UserAuth.Parameter.CTypeCounter
            End If
            With objV30UserTypeCounter
                .CounterType = objV34UserTypeCounter.CounterType
                .Count = objV34UserTypeCounter.Count
            End With
            Return objV30UserTypeCounter
        End Function

        ''' <summary>
        ''' Copies the paper size code and its count, creating the V30 size counter through the
        ''' ByRef argument when it is Nothing.
        ''' </summary>
        Public Shared Function ConvertSizeCounter(ByVal objV34UserSizeCounter As DataObjectV34.Device.UserAuth.Parameter.CSizeCounter, ByRef objV30UserSizeCounter As DataObjectV30.Device.UserAuth.Parameter.CSizeCounter) As DataObjectV30.Device.UserAuth.Parameter.CSizeCounter
            If (objV30UserSizeCounter Is Nothing) Then
                objV30UserSizeCounter = New DataObjectV30.Device.UserAuth.Parameter.CSizeCounter
            End If
            With objV30UserSizeCounter
                .SizeCode = objV34UserSizeCounter.SizeCode
                .Count = objV34UserSizeCounter.Count
            End With
            Return objV30UserSizeCounter
        End Function

    End Class

End Namespace
