' Converts user authentication records from the V31 data objects to their V40 counterparts.
' CreateCollection builds a new V40 list with one converted entry per source user. MoveCollection
' instead writes users into reusable slots of an existing V40 list. Both go through ConvertItem,
' which fills a new or given V40 user and hands the authentication settings and the per-type and
' per-size counters to the three helper converters below it. Each helper takes its destination
' ByRef and creates it when it is Nothing, so one call both allocates and fills.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V31toV40.Common


Namespace V31toV40.UserAuth
''' <summary>
''' バージョン3.1から4.0へのデータのコピーを行う
''' </summary>
''' <remarks></remarks>
''' <history>
''' 2008.04.12 CUserInfoCollection作成・追加
''' </history>
Public Class CUser

    ''' <summary>
    ''' コレクション作成
    ''' </summary>
    ''' <param name="sourceList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 2008.04.12 新規作成
    ''' </history>
    Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfoCollection) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CUserInfoCollection

        Dim objDestList As New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CUserInfoCollection

        ' Each source user is converted into a newly created V40 object because dest is passed as
        ' Nothing, so source order is kept. A Nothing entry in the source becomes a Nothing entry
        ' here, since ConvertItem returns Nothing for it.
        For Each objItem As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfo In sourceList
            objDestList.Add(ConvertItem(objItem, Nothing))
        Next
        Return objDestList

    End Function

    ''' <summary>
    ''' コレクション移送
    ''' </summary>
    ''' <param name="sourceList"></param>
    ''' <param name="destList"></param>
    ''' <param name="intStartIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 2008.04.12 新規作成
    ''' </history>
    Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfoCollection, ByRef destList As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CUserInfoCollection, ByVal intStartIndex As Integer) As Integer
        Dim intFromIndex As Integer
        ' Holds the destList indices chosen as write targets, in ascending order. It stays Nothing
        ' when no slot is found, which is why it is read only after the intMoveCount check.
        Dim intIndexList As Integer() = Nothing
        Dim intMoveCount As Integer = 0

        ' Counts the users actually written and is the function's return value. It stays 0 when
        ' intStartIndex is past the end of destList or when no slot exists.
        Dim intCount As Integer = 0
        With destList
            ' A start index beyond the last entry skips all work, so an empty destList always
            ' yields 0.
            If intStartIndex <= .Count - 1 Then
                For intFromIndex = intStartIndex To .Count - 1
                    ' A destination entry is a slot only when its V40 flag is Delete or Updated.
                    ' Both empty Case branches fall through to the recording below, while every
                    ' other flag skips the index.
                    Select Case .Item(intFromIndex).EditFlag
                        Case DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Delete
                        Case DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Updated
                        Case Else
                            Continue For
                    End Select
                    ' ReDim Preserve extends the array by one per slot and keeps the earlier
                    ' entries, so intIndexList(k) is the k-th slot from intStartIndex onward.
                    ReDim Preserve intIndexList(intMoveCount)
                    intIndexList(intMoveCount) = intFromIndex
                    intMoveCount += 1
                Next
                If intMoveCount > 0 Then
                    ' Only users flagged None, Insert or Update are written, and users with any
                    ' other flag take no slot. Each written user takes the next recorded slot, and
                    ' such users beyond the free slots are not written.
                    For Each objItem As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfo In sourceList
                        Select Case objItem.EditFlag
                            Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.None, DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Insert, DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Update
                                ' Stop once every recorded slot is used. Example: destList flags
                                ' from index 1 are Delete, some other flag, Updated, some other
                                ' flag, so the slots are 1 and 3. Source users flagged None,
                                ' Delete and Update are then written to entries 1 and 3, the
                                ' Delete user is passed over, and 2 is returned.
                                If intCount >= intMoveCount Then Exit For
                                ' The converted values are written into the existing destination
                                ' object in place, so the return value of ConvertItem is not
                                ' needed here.
                                ConvertItem(objItem, .Item(intIndexList(intCount)))
                                intCount += 1
                        End Select
                    Next
                End If
            End If
        End With
        Return intCount

    End Function
    ''' <summary>
    ''' アイテム変換
    ''' </summary>
    ''' <param name="source"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 2008.04.12 新規作成
    ''' </history>
    Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfo, ByVal dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CUserInfo) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CUserInfo

        ' A Nothing source yields Nothing without touching dest.
        If source Is Nothing Then
            ConvertItem = Nothing
            Exit Function
        End If

        ' A given dest has its values overwritten, which is how MoveCollection refills an existing
        ' list entry. Otherwise a fresh V40 user is built.
        If dest Is Nothing Then
            dest = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CUserInfo()
        End If
        Dim intCount As Integer

        With dest
            If source.AuthUserSetting IsNot Nothing Then
                ' Passing Nothing makes the helper build a new setting, so the destination's
                ' previous AuthUserSetting is replaced rather than updated.
                .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)
            End If

            ' When the source has no counter block, a given dest keeps whatever AuthCounter it
            ' already had. Otherwise a new one replaces it.
            If source.AuthCounter IsNot Nothing Then
                .AuthCounter = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CAuthCounter
                With .AuthCounter
                    .AuthNo = source.AuthCounter.AuthNo
                    .UserType = source.AuthCounter.UserType

                    intCount = 0
                    ' The four type-counter lists and the size-counter list are each rebuilt from
                    ' scratch and filled element by element in source order. Each destination list
                    ' therefore ends with as many entries as the matching source list.
                    .TotalCounterList = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection()
                    For intCount = 0 To source.AuthCounter.TotalCounterList.Count - 1
                        .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList(intCount), Nothing))
                    Next intCount
                    .CopyCounterList = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection()
                    For intCount = 0 To source.AuthCounter.CopyCounterList.Count - 1
                        .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList(intCount), Nothing))
                    Next intCount
                    .PrintCounterList = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection()
                    For intCount = 0 To source.AuthCounter.PrintCounterList.Count - 1
                        .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList(intCount), Nothing))
                    Next intCount
                    .ScanFaxCounterList = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection()
                    For intCount = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                        .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(intCount), Nothing))
                    Next intCount

                    .TotalSizeCounterList = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounterCollection()
                    For intCount = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                        .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(intCount), Nothing))
                    Next intCount

                End With
            End If

            ' The refer-licence values are applied after ConvertAuthUserSetting because this block
            ' writes into the new setting object that call created. Only the level flag and the
            ' level are taken from the source.
            If source.AuthUserSetting IsNot Nothing Then
                With .AuthUserSetting.ReferLicence.ReferLevelSetting
                    .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                    .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                End With

                With .AuthUserSetting.ReferLicence.ReferGroupSetting

                    Dim objV40ReferGroup As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CUserReferLicenceGroup

                    ' The Do...Loop While body runs before the test, so intLoop takes 1 through 20
                    ' and twenty groups are appended with ReferGroupNo "1" to "20". No group data
                    ' is read from the source.
                    Dim intLoop As Integer = 1
                    Do
                        objV40ReferGroup = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CUserReferLicenceGroup
                        objV40ReferGroup.ReferGroupNo = intLoop.ToString()
                        .ReferGroupList.Add(objV40ReferGroup)
                        intLoop += 1
                    Loop While intLoop <= 20

                End With
            End If

            ' The V31 and V40 edit flags are separate enum types, so the flag is translated
            ' through CCommon.GetEditFlag instead of being assigned directly.
            .EditFlag = CCommon.GetEditFlag(source.EditFlag)
            .IsExecuteCounterClear = source.IsExecuteCounterClear
        End With
        Return dest

    End Function

    ''' <summary>
    ''' Copies a V31 authentication setting into the V40 one passed ByRef, creating it first when it
    ''' is Nothing. The caller's variable ends up holding the filled object, which is also returned.
    ''' Scalar fields are copied as they are. The nested function-limit, print, ColorSend and
    ''' box-number groups are written into the sub-objects the destination already holds rather than
    ''' replaced.
    ''' </summary>
    Public Shared Function ConvertAuthUserSetting(ByVal objV31AuthUserSetting As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CAuthUserSetting, ByRef objV40AuthUserSetting As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CAuthUserSetting) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CAuthUserSetting

        'ここからソースはじめ

        If objV40AuthUserSetting Is Nothing Then
            objV40AuthUserSetting = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CAuthUserSetting
        End If

        With objV40AuthUserSetting

            .AuthNo = objV31AuthUserSetting.AuthNo
            .UserType = objV31AuthUserSetting.UserType
            .Address = objV31AuthUserSetting.Address
            .UserName = objV31AuthUserSetting.UserName
            .OverWritePassword = objV31AuthUserSetting.OverWritePassword
            .Password = objV31AuthUserSetting.Password
            .TargetTrackType = objV31AuthUserSetting.TargetTrackType
            .TrackID = objV31AuthUserSetting.TrackID
            .TrackName = objV31AuthUserSetting.TrackName

            With .FunctionLimit
                .IsEnablePrint = objV31AuthUserSetting.FunctionLimit.IsEnablePrint
                .IsEnableScan = objV31AuthUserSetting.FunctionLimit.IsEnableScan
                .IsEnablePrintSend = objV31AuthUserSetting.FunctionLimit.IsEnablePrintSend
                .IsEnableCopy = objV31AuthUserSetting.FunctionLimit.IsEnableCopy
                .IsEnableFaxSend = objV31AuthUserSetting.FunctionLimit.IsEnableFaxSend
                .IsEnableBox = objV31AuthUserSetting.FunctionLimit.IsEnableBox
            End With

            With .TotalPrint
                .Limit = objV31AuthUserSetting.TotalPrint.Limit
                .IsLimitOn = objV31AuthUserSetting.TotalPrint.IsLimitOn
            End With

            With .BwPrint
                .IsLimitOn = objV31AuthUserSetting.BwPrint.IsLimitOn
                .IsPrint = objV31AuthUserSetting.BwPrint.IsPrint
                .Limit = objV31AuthUserSetting.BwPrint.Limit
            End With

            With .ColorPrint
                .IsLimitOn = objV31AuthUserSetting.ColorPrint.IsLimitOn
                .IsPrint = objV31AuthUserSetting.ColorPrint.IsPrint
                .Limit = objV31AuthUserSetting.ColorPrint.Limit
            End With

            With .ColorSend
                .IsSend = objV31AuthUserSetting.ColorSend.IsSend
            End With

            With .BoxNumberLimit
                .IsLimitOn = objV31AuthUserSetting.BoxNumberLimit.IsLimitOn
                .Limit = objV31AuthUserSetting.BoxNumberLimit.Limit
                .LimitOn = objV31AuthUserSetting.BoxNumberLimit.LimitOn
                .LimitValue = objV31AuthUserSetting.BoxNumberLimit.LimitValue
            End With
        End With


        Return objV40AuthUserSetting

    End Function

    ''' <summary>
    ''' Copies the counter type and count of one V31 type counter into the ByRef V40 counter,
    ''' creating that counter when it is Nothing, and returns the same object.
    ''' </summary>
    Public Shared Function ConvertTypeCounter(ByVal objV31UserTypeCounter As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounter, ByRef objV40UserTypeCounter As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounter) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounter

        If objV40UserTypeCounter Is Nothing Then
            objV40UserTypeCounter = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounter
        End If

        With objV40UserTypeCounter
            .CounterType = objV31UserTypeCounter.CounterType
            .Count = objV31UserTypeCounter.Count
        End With

        Return objV40UserTypeCounter

    End Function


    ''' <summary>
    ''' Follows the ConvertTypeCounter pattern for size counters: the size code and count are copied
    ''' into the ByRef destination, which is created when it is Nothing.
    ''' </summary>
    Public Shared Function ConvertSizeCounter(ByVal objV31UserSizeCounter As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CSizeCounter, ByRef objV40UserSizeCounter As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounter) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounter

        If objV40UserSizeCounter Is Nothing Then
            objV40UserSizeCounter = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounter()
        End If

        With objV40UserSizeCounter
            .SizeCode = objV31UserSizeCounter.SizeCode
            .Count = objV31UserSizeCounter.Count
        End With

        Return objV40UserSizeCounter


    End Function


End Class
End Namespace
