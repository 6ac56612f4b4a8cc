' Converts user authentication records from the V34 data model into the V401 model.
' CreateCollection builds a new V401 collection with one converted entry per source user.
' MoveCollection instead writes source users into existing destination entries that are flagged
' for update or overwrite. Both send each user through ConvertItem, which hands the authentication
' settings to ConvertAuthUserSetting and each counter entry to ConvertTypeCounter or
' ConvertSizeCounter. Every converter takes an optional destination, creates one when given
' Nothing, and returns the filled object.
Option Strict On
Option Explicit On

Imports DRADEVIO.bt.psa.v4.DataObjectV34
Imports DRADEVIO.bt.psa.v4.DataObjectV401
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V34toV401.Common

Namespace V34toV401.UserAuth
    ''' <summary>
    ''' Has only shared functions and no fields, so calls keep no state between them and may run in
    ''' any order.
    ''' </summary>
    Public Class CUser
        ''' <summary>
        ''' Appends one converted entry per source item in source order, so the result's Count
        ''' always equals sourceList's Count.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As DataObjectV34.Device.UserAuth.CUserInfoCollection) As v4.DataObjectV401.Device.UserAuth.CUserInfoCollection

            Dim target As New v4.DataObjectV401.Device.UserAuth.CUserInfoCollection

            For Each Item As DataObjectV34.Device.UserAuth.CUserInfo In sourceList

                ' Passing Nothing makes ConvertItem allocate a fresh V401 user; a Nothing source
                ' item comes back as Nothing and is added as it is.
                target.Add(ConvertItem(Item, Nothing))

            Next

            Return target
        End Function

        ''' <summary>
        ''' Converts source users into existing destination slots instead of adding records. A slot
        ''' is any item at or after intStartIndex whose EditFlag is EDIT_UPDATE or EDIT_OVERWRITE.
        ''' Slots are filled in ascending index order. Returns how many slots were filled: 0 when
        ''' none qualify or when intStartIndex is not below destList.Count.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As DataObjectV34.Device.UserAuth.CUserInfoCollection, ByRef destList As v4.DataObjectV401.Device.UserAuth.CUserInfoCollection, ByVal intStartIndex As Integer) As Integer
            Dim i As Integer
            Dim intCount As Integer
            Dim intTemp() As Integer = Nothing
            intCount = 0
            Dim intTargetPosition As Integer = 0

            Dim Target As v4.DataObjectV401.Device.UserAuth.CUserInfoCollection

            ' Target refers to the same collection object as destList, so the items filled below
            ' are the caller's own objects.
            Target = destList
            With Target
                ' AE情報に有効な項目を求める
                If intStartIndex <= destList.Count - 1 Then
                    ' Collects the indexes of usable slots first, so that source users can then be
                    ' paired with slots by position.
                    For i = intStartIndex To .Count - 1
                        Select Case .Item(i).EditFlag
                            Case v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.EDIT_UPDATE, v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.EDIT_OVERWRITE
                                ' Grows the array by one for each match, so intTemp holds exactly
                                ' intCount indexes in ascending order.
                                ReDim Preserve intTemp(intCount)
                                intTemp(intCount) = i
                                intCount += 1
                            Case Else
                                Continue For
                        End Select
                    Next
                    ' 有効なAE情報の数だけ新規に移行処理を行う
                    If intCount > 0 Then
                        ' Only source users whose V34 flag is EDIT_NONE, EDIT_INSERT or
                        ' EDIT_UPDATE take a slot; any other flag is skipped without using one.
                        For Each SourceItem As DataObjectV34.Device.UserAuth.CUserInfo In sourceList
                            Select Case SourceItem.EditFlag
                                Case v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.EDIT_NONE, v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.EDIT_INSERT, v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.EDIT_UPDATE
                                    ' Once every slot is used, the remaining source users are
                                    ' dropped. For example, with slots at indexes 2 and 4 and
                                    ' three qualifying users, the first two fill items 2 and 4,
                                    ' the third exits, and 2 is returned.
                                    If intTargetPosition >= intCount Then Exit For
                                    ' ConvertItem writes into the existing destination object in
                                    ' place, so its return value is not needed here.
                                    ConvertItem(SourceItem, Target.Item(intTemp(intTargetPosition)))
                                    intTargetPosition += 1
                            End Select
                        Next
                    End If
                End If
            End With

            Target = Nothing
            ' intTargetPosition counts the slots filled, which is never more than intCount.
            Return intTargetPosition
        End Function

        ''' <summary>
        ''' Fills dest from source, or a new V401 user when dest is Nothing, and returns it.
        ''' Sub-objects of dest that the code reaches through With, such as UserAuthData and
        ''' AuthUserSetting.ReferLicence, must already exist.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DataObjectV34.Device.UserAuth.CUserInfo, ByVal dest As v4.DataObjectV401.Device.UserAuth.CUserInfo) As v4.DataObjectV401.Device.UserAuth.CUserInfo
            ' 処理数異常の場合 null を返却する
            If source Is Nothing Then Return Nothing

            If dest Is Nothing Then
                dest = New v4.DataObjectV401.Device.UserAuth.CUserInfo
            End If

            ' AuthUserSetting is always replaced by a newly built object rather than merged into
            ' dest's existing one, and this must happen before CardAuthData is written further
            ' down.
            With dest
                ' AuthNo-UserType
                If source.AuthUserSetting IsNot Nothing Then .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)
                ' When source has no UserAuthData, dest keeps its own values for these fields.
                If source.UserAuthData IsNot Nothing Then
                    With .UserAuthData
                        ' For a "BiometricAuth" method, none of these authentication fields are
                        ' copied, and CardAuthData is not copied either.
                        If source.UserAuthData.DeviceAuthMethod <> "BiometricAuth" Then

                            'DeviceAuthMethod
                            .DeviceAuthMethod = source.UserAuthData.DeviceAuthMethod

                            'AuthNo
                            .AuthNo = source.UserAuthData.AuthNo

                            'AuthDataSize
                            .AuthDataSize = source.UserAuthData.AuthDataSize

                            'AuthData
                            .AuthData = source.UserAuthData.AuthData

                            'CardType
                            .CardType = source.UserAuthData.CardType

                            'CardAuthData
                            If source.AuthUserSetting IsNot Nothing Then dest.AuthUserSetting.CardAuthData = source.AuthUserSetting.CardAuthData

                        End If
                    End With
                End If
                ' The counter block is rebuilt from scratch, so any counters dest already had are
                ' discarded.
                If source.AuthCounter IsNot Nothing Then
                    .AuthCounter = New DataObjectV401.Device.UserAuth.Parameter.CAuthCounter

                    With .AuthCounter
                        ' AuthNo
                        .AuthNo = source.AuthCounter.AuthNo
                        ' UserType
                        .UserType = source.AuthCounter.UserType

                        Dim iCount As Integer = 0
                        ' TotalCounterList(Boolean)
                        .TotalCounterList = New DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection
                        ' Each of the five source lists must be non-Nothing because its Count is
                        ' read directly. Entries are converted into new objects in index order.
                        For iCount = 0 To (source.AuthCounter.TotalCounterList.Count - 1)
                            .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList(iCount), Nothing))
                        Next
                        ' CopyCounterList(Boolean)
                        .CopyCounterList = New DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection
                        For iCount = 0 To (source.AuthCounter.CopyCounterList.Count - 1)
                            .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList(iCount), Nothing))
                        Next
                        ' PrintCounterList(Boolean)
                        .PrintCounterList = New DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection
                        For iCount = 0 To (source.AuthCounter.PrintCounterList.Count - 1)
                            .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList(iCount), Nothing))
                        Next
                        ' ScanFaxCounterList(Boolean)
                        .ScanFaxCounterList = New DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection
                        For iCount = 0 To (source.AuthCounter.ScanFaxCounterList.Count - 1)
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(iCount), Nothing))
                        Next
                        ' TotalSizeCounterList(Boolean)
                        .TotalSizeCounterList = New DataObjectV401.Device.UserAuth.Parameter.CSizeCounterCollection
                        For iCount = 0 To (source.AuthCounter.TotalSizeCounterList.Count - 1)
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(iCount), Nothing))
                        Next

                    End With

                End If


                ' Reads through ReferLicence on both sides, so those nested objects must exist on
                ' source and on the AuthUserSetting just created.
                If source.AuthUserSetting IsNot Nothing Then
                    '参照可能機能レベル：ReferLevelSetting
                    With .AuthUserSetting.ReferLicence.ReferLevelSetting
                        .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                        .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                    End With


                    '参照可能機能グループ設定：ReferGroupSetting
                    With .AuthUserSetting.ReferLicence.ReferGroupSetting

                        Dim idx As Integer
                        Dim referGroup As DataObjectV401.Device.UserAuth.Parameter.CUserReferLicenceGroup
                        ' The source's own group settings are not read. Each call appends twenty
                        ' groups numbered "1" through "20", as strings, to whatever list the new
                        ' AuthUserSetting already holds.
                        For idx = 1 To 20
                            referGroup = New DataObjectV401.Device.UserAuth.Parameter.CUserReferLicenceGroup
                            referGroup.ReferGroupNo = idx.ToString
                            .ReferGroupList.Add(referGroup)
                        Next idx
                    End With
                End If

                ' EditFlag
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)
                ' IsExecuteCounterClear
                .IsExecuteCounterClear = source.IsExecuteCounterClear
            End With

            ' When the caller passed Nothing, this return value is the only way to reach the new
            ' object.
            Return dest
        End Function

        ''' <summary>
        ''' source must not be Nothing, and neither may its nested FunctionLimit, TotalPrint,
        ''' BwPrint, ColorPrint, ColorSend and BoxNumberLimit, because they are read without checks.
        ''' If the caller passes a variable that holds Nothing, ByRef also stores the new object in
        ''' that variable.
        ''' </summary>
        Public Shared Function ConvertAuthUserSetting(ByVal source As DataObjectV34.Device.UserAuth.Parameter.CAuthUserSetting, ByRef dest As DataObjectV401.Device.UserAuth.Parameter.CAuthUserSetting) As DataObjectV401.Device.UserAuth.Parameter.CAuthUserSetting

            If dest Is Nothing Then
                dest = New v4.DataObjectV401.Device.UserAuth.Parameter.CAuthUserSetting
            End If

            ' Values are assigned into dest's existing nested objects rather than replacing them,
            ' so those objects must already exist on dest. Password and the OverWritePassword flag
            ' are copied unchanged, side by side.
            With dest
                ' AuthNo
                .AuthNo = source.AuthNo
                ' UserType
                .UserType = source.UserType
                ' Address
                .Address = source.Address
                ' UserName
                .UserName = source.UserName
                ' OverWritePassword
                .OverWritePassword = source.OverWritePassword
                ' Password
                .Password = source.Password
                ' TargetTrackType
                .TargetTrackType = source.TargetTrackType
                ' TrackID
                .TrackID = source.TrackID
                ' TrackName
                .TrackName = source.TrackName
                ' IconID
                .IconID = source.IconID
                ' FunctionLimit
                With .FunctionLimit
                    ' IsEnablePrint
                    .IsEnablePrint = source.FunctionLimit.IsEnablePrint
                    ' IsEnableScan
                    .IsEnableScan = source.FunctionLimit.IsEnableScan

                    ' IsEnablePrintSend
                    .IsEnablePrintSend = source.FunctionLimit.IsEnablePrintSend
                    ' IsEnableCopy
                    .IsEnableCopy = source.FunctionLimit.IsEnableCopy
                    ' IsEnableFaxSend
                    .IsEnableFaxSend = source.FunctionLimit.IsEnableFaxSend
                    ' IsEnableBox
                    .IsEnableBox = source.FunctionLimit.IsEnableBox
                    ' IsEnableAddressManualInput
                    .IsEnableAddressManualInput = source.FunctionLimit.IsEnableAddressManualInput
                    'IsEnableScanToUsb
                    .IsEnableScanToUsb = source.FunctionLimit.IsEnableScanToUsb
                End With
                ' TotalPrint
                With .TotalPrint
                    ' Limit
                    .Limit = source.TotalPrint.Limit
                    ' IsLimitOn
                    .IsLimitOn = source.TotalPrint.IsLimitOn
                End With
                ' BwPrint
                With .BwPrint
                    ' IsLimitOn
                    .IsLimitOn = source.BwPrint.IsLimitOn
                    ' IsPrint
                    .IsPrint = source.BwPrint.IsPrint
                    ' Limit
                    .Limit = source.BwPrint.Limit
                End With
                ' ColorPrint
                With .ColorPrint
                    ' IsLimitOn
                    .IsLimitOn = source.ColorPrint.IsLimitOn
                    ' IsPrint
                    .IsPrint = source.ColorPrint.IsPrint
                    ' Limit
                    .Limit = source.ColorPrint.Limit
                End With
                ' ColorSend
                With .ColorSend
                    ' IsSend
                    .IsSend = source.ColorSend.IsSend
                End With
                ' BoxNumberLimit
                With .BoxNumberLimit
                    ' IsLimitOn
                    .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                    ' Limit
                    .Limit = source.BoxNumberLimit.Limit
                    ' LimitOn
                    .LimitOn = source.BoxNumberLimit.LimitOn
                    ' LimitValue
                    .LimitValue = source.BoxNumberLimit.LimitValue
                End With
            End With


            Return dest

        End Function

        ''' <summary>
        ''' Copies the counter type and its count into dest, creating dest when it is Nothing. A
        ''' Nothing source fails on the first read.
        ''' </summary>
        Public Shared Function ConvertTypeCounter(ByVal source As DataObjectV34.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As DataObjectV401.Device.UserAuth.Parameter.CTypeCounter) As DataObjectV401.Device.UserAuth.Parameter.CTypeCounter

            If dest Is Nothing Then
                dest = New v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter
            End If

            With dest
                ' CounterType
                .CounterType = source.CounterType
                ' Count
                .Count = source.Count
            End With

            Return dest
        End Function

        ''' <summary>
        ''' Works the same way as ConvertTypeCounter, but keys the count by SizeCode instead of by
        ''' counter type.
        ''' </summary>
        Public Shared Function ConvertSizeCounter(ByVal source As DataObjectV34.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As DataObjectV401.Device.UserAuth.Parameter.CSizeCounter) As DataObjectV401.Device.UserAuth.Parameter.CSizeCounter

            If dest Is Nothing Then
                dest = New DataObjectV401.Device.UserAuth.Parameter.CSizeCounter
            End If

            With dest
                ' SizeCode
                .SizeCode = source.SizeCode
                ' Count
                .Count = source.Count
            End With

            Return dest
        End Function
    End Class
End Namespace
