' Converts user authentication records from the V34 data object model into the V31 model.
' CreateCollection builds a new V31 list by converting every source item, while MoveCollection
' writes source items into existing V31 entries flagged Add or Update, starting at a given index.
' Both rely on ConvertItem, which fills the user setting through ConvertAuthUserSetting and, when
' a source auth counter exists, rebuilds five counter lists with ConvertTypeCounter and
' ConvertSizeCounter. All members are Shared and keep no state between calls, so they can be
' called in any order.
Imports DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V34toV31.Common

Namespace V34toV31.UserAuth
#Region " CUser "
    Public Class CUser
        '<summary>
        'Create Collection
        '</summary>
        Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CUserInfoCollection) As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfoCollection
            ' Each source item is converted into a fresh V31 object because Nothing is passed as
            ' the destination, and source order is kept. An empty source yields an empty list. A
            ' Nothing item yields a Nothing entry, so the result always has the source's count.
            Dim destList As New DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfoCollection
            For Each sourceItem As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CUserInfo In sourceList
                destList.Add(ConvertItem(sourceItem, Nothing))
            Next
            Return destList
        End Function

        '<summary>
        'Move Collection
        '</summary>
        Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CUserInfoCollection, ByRef destList As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfoCollection, ByVal intStartIndex As Integer) As Integer
            ' arrIndex records the destination positions that may be overwritten. intAddCount
            ' counts how many were actually overwritten and becomes the return value.
            Dim arrIndex() As Integer = Nothing
            Dim intAddCount As Integer = 0
            Dim intArrCount As Integer = 0

            With destList
                ' The loop only runs when the start index is a valid index. With Count 5
                ' and start 4 only the last entry is considered.
                If intStartIndex <= .Count - 1 Then
                    For i As Integer = intStartIndex To .Count - 1
                        ' The Add and Update cases have empty bodies, so they fall through to the
                        ' index recording below, and every other flag skips the entry. For
                        ' example, destination flags [Update, NoChange, Add] with start 0 give
                        ' arrIndex = {0, 2}.
                        Select Case .Item(i).EditFlag
                            Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Add
                            Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Update
                            Case Else
                                Continue For
                        End Select
                        ' The array grows by one slot per match, and Preserve keeps the indices
                        ' already recorded.
                        ReDim Preserve arrIndex(intArrCount)
                        arrIndex(intArrCount) = i
                        intArrCount += 1
                    Next i
                    If intArrCount > 0 Then
                        ' Only source items flagged UNSET, NoChange or Delete are used, and they
                        ' are paired in order with the recorded slots. Continuing the example,
                        ' source flags [Delete, Add, NoChange, UNSET] put source 0 into slot 0,
                        ' skip source 1 and put source 2 into slot 2. Source 3 then hits the exit
                        ' check, and the result is 2.
                        For Each sourceItem As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CUserInfo In sourceList
                            Select Case sourceItem.EditFlag
                                Case DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.UNSET, DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.NoChange, DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Delete
                                    ' The loop stops once every recorded slot is filled. Remaining
                                    ' matching source items are left unconverted, and the caller
                                    ' can detect this from the returned count.
                                    If intAddCount >= intArrCount Then Exit For
                                    ' ConvertItem fills the existing destination object in place,
                                    ' so its return value is not needed. The slot's EditFlag is
                                    ' replaced with the one mapped from the source item.
                                    ConvertItem(sourceItem, .Item(arrIndex(intAddCount)))
                                    intAddCount += 1
                            End Select
                        Next
                    End If
                End If
            End With
            ' The result is 0 when the start index is past the end or when no destination entry is
            ' flagged Add or Update.
            MoveCollection = intAddCount
        End Function

        '<summary>
        'Convert Item
        '</summary>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CUserInfo, ByVal dest As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfo) As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfo
            Dim Counter As Integer
            Dim User As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CUserReferLicenceGroup

            ' A Nothing source returns Nothing and leaves any supplied destination untouched.
            If source Is Nothing Then Return Nothing
            ' When a destination is supplied, only the fields assigned below are overwritten, and
            ' its other fields keep their previous values.
            If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfo

            With dest
                ' Nothing is passed, so a new setting object always replaces whatever the
                ' destination held before.
                .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)
                If Not source.AuthCounter Is Nothing Then
                    ' The counter is rebuilt from scratch. Each source counter list must be
                    ' non-Nothing because its Count is read directly.
                    .AuthCounter = New DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CAuthCounter
                    With .AuthCounter
                        .AuthNo = source.AuthCounter.AuthNo
                        .UserType = source.AuthCounter.UserType

                        Counter = 0
                        .TotalCounterList = New DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounterCollection
                        ' Elements are converted one by one in order, so each destination list
                        ' matches its source list in length. An empty source list gives an empty
                        ' destination list.
                        For Counter = 0 To source.AuthCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList(Counter), Nothing))
                        Next

                        .CopyCounterList = New DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounterCollection
                        For Counter = 0 To source.AuthCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList(Counter), Nothing))
                        Next

                        .PrintCounterList = New DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounterCollection
                        For Counter = 0 To source.AuthCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList(Counter), Nothing))
                        Next

                        .ScanFaxCounterList = New DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounterCollection
                        For Counter = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(Counter), Nothing))
                        Next

                        .TotalSizeCounterList = New DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CSizeCounterCollection
                        For Counter = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(Counter), Nothing))
                        Next
                    End With

                    ' DR21780 temporary change: use Level instead of Group in V3.3.1
                    ' Copy Level info from 3.4 to 3.1, and add 20 items to 3.1 Refernce Group List.
                    'copy 3.4 Refer Level to 3.1 Refer Level.
                    With dest.AuthUserSetting.ReferLicence.ReferLevelSetting
                        ' This copy sits inside the AuthCounter check. A source without an auth
                        ' counter therefore leaves the level settings and group list of the new
                        ' setting unfilled.
                        .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                        .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                    End With

                    'Add fixed 20 instances to 3.1 Refer Group List.
                    With dest.AuthUserSetting.ReferLicence.ReferGroupSetting
                        ' The loop adds twenty entries numbered "1" through "20" as strings. It
                        ' appends to the list and does not clear it.
                        For idx As Integer = 1 To 20
                            User = New DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CUserReferLicenceGroup
                            User.ReferGroupNo = idx.ToString
                            .ReferGroupList.Add(User)
                        Next
                    End With
                End If
                ' The edit flag and the counter clear flag are set whether or not an auth counter
                ' was present.
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear
            End With
            ' The method returns the same instance it filled, which is either the caller's
            ' destination or the newly created one.
            ConvertItem = dest
        End Function

        '<summary>
        'Copy Auth User Setting
        '</summary>
        Public Shared Function ConvertAuthUserSetting(ByVal objV34AuthUserSetting As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CAuthUserSetting, ByRef objV31AuthUserSetting As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CAuthUserSetting) As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CAuthUserSetting

            ' Because the parameter is ByRef, a caller passing a Nothing variable gets the new
            ' object back in that variable. ConvertItem passes a literal Nothing, so only the
            ' return value reaches it.
            If objV31AuthUserSetting Is Nothing Then
                objV31AuthUserSetting = New DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CAuthUserSetting
            End If

            With objV31AuthUserSetting
                ' Values are copied field by field with no conversion, and the password is copied
                ' as is. The V34 argument and each of its nested objects must not be Nothing,
                ' because every assignment reads through them.
                .AuthNo = objV34AuthUserSetting.AuthNo
                .UserType = objV34AuthUserSetting.UserType
                .Address = objV34AuthUserSetting.Address
                .UserName = objV34AuthUserSetting.UserName
                .OverWritePassword = objV34AuthUserSetting.OverWritePassword
                .Password = objV34AuthUserSetting.Password
                .TargetTrackType = objV34AuthUserSetting.TargetTrackType
                .TrackID = objV34AuthUserSetting.TrackID
                .TrackName = objV34AuthUserSetting.TrackName

                ' These blocks write into the nested objects the destination already holds and do
                ' not create new ones.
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
                With .ColorSend
                    .IsSend = objV34AuthUserSetting.ColorSend.IsSend
                End With
                With .BoxNumberLimit
                    .IsLimitOn = objV34AuthUserSetting.BoxNumberLimit.IsLimitOn
                    .Limit = objV34AuthUserSetting.BoxNumberLimit.Limit
                    ' Both the IsLimitOn/Limit pair and the LimitOn/LimitValue pair are copied
                    ' independently, and no consistency is enforced between them.
                    .LimitOn = objV34AuthUserSetting.BoxNumberLimit.LimitOn
                    .LimitValue = objV34AuthUserSetting.BoxNumberLimit.LimitValue
                End With
            End With
            Return objV31AuthUserSetting
        End Function

        '<summary>
        'Convert USER Internal I/F Type Counter
        '</summary>
        Public Shared Function ConvertTypeCounter(ByVal objV34UserTypeCounter As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounter, ByRef objV31UserTypeCounter As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounter) As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounter

            ' This uses the same ByRef pattern as ConvertAuthUserSetting, creating the target only
            ' when the caller supplies Nothing.
            If objV31UserTypeCounter Is Nothing Then
                objV31UserTypeCounter = New DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounter
            End If

            With objV31UserTypeCounter
                ' Only the counter type and the count are carried over, and the source must not be
                ' Nothing.
                .CounterType = objV34UserTypeCounter.CounterType
                .Count = objV34UserTypeCounter.Count

            End With

            Return objV31UserTypeCounter
        End Function

        '<summary>
        'Convert USER Internal I/F Size Counter
        '</summary>
        Public Shared Function ConvertSizeCounter(ByVal objV34UserSizeCounter As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CSizeCounter, ByRef objV31UserSizeCounter As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CSizeCounter) As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CSizeCounter

            ' The target is created only when Nothing is supplied, and a supplied object is
            ' overwritten in place.
            If objV31UserSizeCounter Is Nothing Then
                objV31UserSizeCounter = New DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CSizeCounter
            End If

            With objV31UserSizeCounter
                ' Only the size code and the count are copied, so a Nothing source fails here.
                .SizeCode = objV34UserSizeCounter.SizeCode
                .Count = objV34UserSizeCounter.Count
            End With

            Return objV31UserSizeCounter
        End Function
#End Region

    End Class
End Namespace
