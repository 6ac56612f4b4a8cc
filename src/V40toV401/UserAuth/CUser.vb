' Converts user-authentication records from the V40 data objects into the V401 data objects.
' CreateCollection builds a new V401 collection by converting every V40 item into a fresh object.
' MoveCollection instead overwrites existing V401 entries flagged Modify or Add, pairing them in
' order with V40 entries flagged Original, Add or Delete. ConvertItem does the per-user copy and
' hands the setting block to ConvertAuthUserSetting and the counter lists to ConvertTypeCounter
' and ConvertSizeCounter. Each of these four converters creates its destination when given Nothing
' and returns it.
Imports DRADEVIO.bt.psa.v4.DataObjectV401
Namespace V40toV401.UserAuth
''' <summary>
''' Every member is Shared and the class declares no fields, so calls share no state and need no
''' set-up order.
''' </summary>
Public Class CUser

    ''' <summary>
    ''' create a new Collection
    ''' </summary>
    ''' <param name="sourceList">source Collection</param>
    ''' <returns>The new Collection with sourceList values.</returns>
    ''' <remarks></remarks>
    Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CUserInfoCollection) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfoCollection
        ' Each source item is converted with Nothing as the destination, so ConvertItem builds a
        ' new V401 object; items keep their source order, and an empty source gives an empty
        ' collection.
        Dim destList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfoCollection
        ' Create DestCollection 
        destList = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfoCollection

        ' Set sourceList Value to DestCollection 
        For Each meta As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CUserInfo In sourceList
            destList.Add(ConvertItem(meta, Nothing))
        Next meta

        Return destList
    End Function   ' end of CreateCollection


    ''' <summary>
    ''' Move Collection
    ''' </summary>
    ''' <param name="sourceList">source Collection</param>
    ''' <param name="destList">destination Collection</param>
    ''' <param name="intStartIndex"></param>
    ''' <returns>The count number of move Collection to other Collection or CollectionItem.</returns>
    ''' <remarks></remarks>
    Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CUserInfoCollection, ByRef destList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfoCollection, ByVal intStartIndex As Integer) As Integer
        Dim intIndex As Integer
        Dim intCount As Integer
        ' Holds the destination indexes chosen as overwrite targets, in ascending order; it stays
        ' Nothing when none qualify, which the intCount check below guards against.
        Dim arrdebugIndex() As Integer = Nothing

        intCount = 0
        ' Counts the targets filled so far; it indexes arrdebugIndex and is also the value
        ' returned.
        Dim intRetryIndex As Integer = 0

        ' Runs only when the start index is at least one below the count. For example, with 5
        ' entries a start of 0 to 4 proceeds, and a start of 5 or more returns 0.
        If intStartIndex <= destList.Count - 1 Then

            For intIndex = intStartIndex To destList.Count - 1
                ' The Modify and Add cases are empty so they fall through to recording the index,
                ' while any other flag skips the entry. With flags Original, Add, Modify, Delete
                ' and a start of 1, indexes 1 and 2 are recorded and intCount ends at 2.
                Select Case destList(intIndex).EditFlag
                    Case = DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Modify
                    Case = DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Add
                    Case Else
                        Continue For
                End Select

                ' The array grows by one slot per target, keeping earlier indexes.
                ReDim Preserve arrdebugIndex(0 To intCount)
                arrdebugIndex(intCount) = intIndex
                intCount += 1
            Next intIndex

            If intCount > 0 Then
                ' Source items are matched to targets strictly in order, and a source item with
                ' any other flag is skipped without using up a target. With the two targets above
                ' and source flags Add, Modify, Original, Delete: Add fills index 1, Modify is
                ' skipped, Original fills index 2, then Delete meets the limit and the loop exits.
                For Each sourceItem As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CUserInfo In sourceList
                    Select Case sourceItem.EditFlag
                        Case DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Original, DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Add, DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Delete
                            If intRetryIndex >= intCount Then Exit For
                            ' Passing the recorded entry as dest makes ConvertItem fill that
                            ' existing object instead of creating a new one.
                            ConvertItem(sourceItem, destList(arrdebugIndex(intRetryIndex)))
                            intRetryIndex = intRetryIndex + 1
                    End Select
                Next sourceItem
            End If
        End If

        ' Returns the number of entries overwritten, never more than intCount, and 0 when the
        ' start index is out of range or no entry is flagged Modify or Add.
        Return intRetryIndex

    End Function ' end of MoveCollection


    ''' <summary>
    ''' Convert CUserInfo from v4.Ver40(source) to v4.Ver401(dest)
    ''' If dest is nothing then create a new instance of dest.
    ''' </summary>
    ''' <param name="source">Source object to convert from</param>
    ''' <param name="dest">Destination object to convert to</param>
    ''' <returns>Destination object after conversion</returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CUserInfo, ByVal dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfo) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfo
        ' A Nothing source returns before any destination is created, so a supplied dest is left
        ' as it was.
        If source Is Nothing Then
            Return Nothing
        End If

        If dest Is Nothing Then
            dest = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfo()
        End If

        With dest
            If Not source.AuthUserSetting Is Nothing Then
                ' Nothing is passed as the destination, so a freshly built setting object replaces
                ' whatever dest.AuthUserSetting held.
                .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)
            End If

            If Not source.UserAuthData Is Nothing Then

                ' The fields are written into the UserAuthData object dest already holds; no new
                ' one is assigned here.
                With .UserAuthData
                    ' For "BiometricAuth" nothing is copied, so the method, card data and
                    ' CardAuthData keep whatever values dest already had.
                    If source.UserAuthData.DeviceAuthMethod = "BiometricAuth" Then

                    Else
                        .DeviceAuthMethod = source.UserAuthData.DeviceAuthMethod
                        .AuthNo = source.UserAuthData.AuthNo
                        .AuthDataSize = source.UserAuthData.AuthDataSize
                        .AuthData = source.UserAuthData.AuthData
                        .CardType = source.UserAuthData.CardType
                        ' This runs after the setting block was replaced above, so CardAuthData
                        ' lands on the new V401 setting object.
                        If Not source.AuthUserSetting Is Nothing Then dest.AuthUserSetting.CardAuthData = source.AuthUserSetting.CardAuthData
                    End If

                End With

            End If

            '[Add.s]
            If Not source.AuthCounter Is Nothing Then
                ' A new counter object replaces any existing one, and each of its lists is rebuilt
                ' from scratch rather than merged.
                .AuthCounter = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CAuthCounter()
                With .AuthCounter
                    .AuthNo = source.AuthCounter.AuthNo
                    .UserType = source.AuthCounter.UserType

                    Dim i As Integer = 0

                    .TotalCounterList = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection()
                    ' Each list is walked by index up to Count - 1, so an empty source list adds
                    ' nothing.
                    For i = 0 To source.AuthCounter.TotalCounterList.Count - 1
                        .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList(i), Nothing))
                    Next i

                    .CopyCounterList = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection()
                    For i = 0 To source.AuthCounter.CopyCounterList.Count - 1
                        .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList(i), Nothing))
                    Next i

                    .PrintCounterList = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection()
                    For i = 0 To source.AuthCounter.PrintCounterList.Count - 1
                        .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList(i), Nothing))
                    Next i

                    .ScanFaxCounterList = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection()
                    For i = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                        .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(i), Nothing))
                    Next i

                    ' Size counters go through ConvertSizeCounter, while the four lists above use
                    ' ConvertTypeCounter.
                    .TotalSizeCounterList = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounterCollection()
                    For i = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                        .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(i), Nothing))
                    Next i
                End With
            End If
            '[Add.e]

            If Not source.AuthUserSetting Is Nothing Then
                ' Only the level flag and value are carried over into the setting object created
                ' earlier in this call.
                With .AuthUserSetting.ReferLicence.ReferLevelSetting
                    .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                    .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                End With
                With .AuthUserSetting.ReferLicence.ReferGroupSetting
                    Dim intCount As Integer
                    ' Twenty group entries numbered "1" to "20" are appended whatever the source
                    ' holds; because the setting object was just replaced, they are added to the
                    ' list a new CAuthUserSetting starts with.
                    For intCount = 1 To 20
                        Dim objNewReferGroupNo = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CUserReferLicenceGroup
                        objNewReferGroupNo.ReferGroupNo = intCount.ToString()
                        .ReferGroupList.Add(objNewReferGroupNo)
                    Next
                End With
            End If

            ' The V40 flag is mapped to its V401 counterpart through CCommon.GetEditFlag, so the
            ' V40 value is never assigned directly.
            .EditFlag = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV401.Common.CCommon.GetEditFlag(source.EditFlag)
            .IsExecuteCounterClear = source.IsExecuteCounterClear
        End With
        Return dest
    End Function   ' end of ConvertItem

    ''' <summary>
    ''' Copies the scalar fields and writes the nested limit blocks into the objects dest already
    ''' holds; source is read without a Nothing check, and ConvertItem checks it before calling.
    ''' Because dest is ByRef, an instance created here is also stored back into the caller's
    ''' variable.
    ''' </summary>
    Public Shared Function ConvertAuthUserSetting(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CAuthUserSetting, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CAuthUserSetting) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CAuthUserSetting

        If dest Is Nothing Then
            dest = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CAuthUserSetting()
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
            ' The nested blocks are assigned field by field on dest's existing FunctionLimit,
            ' print, send and box objects rather than by replacing those objects.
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
            ' Two separate pairs are copied, IsLimitOn with Limit and LimitOn with LimitValue,
            ' each taken one-to-one from the source.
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
    ''' Copies the counter type and count; dest is ByRef, so a counter created here also replaces
    ''' the caller's Nothing variable.
    ''' </summary>
    Public Shared Function ConvertTypeCounter(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter

        If dest Is Nothing Then
            dest = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter()
        End If

        With dest

            .CounterType = source.CounterType
            .Count = source.Count

        End With

        Return dest

    End Function

    ''' <summary>
    ''' Works like ConvertTypeCounter but copies the size code and count; a created counter is
    ''' likewise passed back through the ByRef dest.
    ''' </summary>
    Public Shared Function ConvertSizeCounter(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter

        If dest Is Nothing Then
            dest = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter()
        End If

        With dest

            .SizeCode = source.SizeCode
            .Count = source.Count

        End With

        Return dest

    End Function

End Class
End Namespace
