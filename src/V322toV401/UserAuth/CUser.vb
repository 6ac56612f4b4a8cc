' Converts user-authentication records from the V322 data objects into their V401 counterparts.
' CreateCollection builds a new V401 collection by converting every source item. MoveCollection
' writes converted data into existing V401 items that it picks by their edit flags. Both go
' through ConvertItem, which copies one user's settings, authentication data and counters and
' hands the nested parts to ConvertAuthUserSetting, ConvertTypeCounter and ConvertSizeCounter.
' Each of these helpers takes an optional destination, creates one when it is Nothing, fills it
' field by field and returns it, so the same code serves both for building new objects and for
' overwriting existing ones.
Imports DRADEVIO.bt.psa.v4.DataObjectV401
Imports DRADEVIO.bt.psa.v4.DataObjectV322
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV401.Common

' This is the User Convert class.
Namespace V322toV401.UserAuth

    ''' <summary>
    ''' All members are Shared and the class has no fields, so each conversion depends only on the
    ''' arguments passed in.
    ''' </summary>
    Public Class CUser

        ''' <summary>
        ''' Create CUserInfoCollection from the CUserInfoCollection
        ''' </summary>
        ''' <param name="sourceList">Source collection information</param>
        ''' <returns>Destination collection information</returns>
        Public Shared Function CreateCollection( _
            ByVal sourceList As DataObjectV322.Device.UserAuth.CUserInfoCollection _
        ) As DataObjectV401.Device.UserAuth.CUserInfoCollection

            ' The result is always a new collection, and items are added in the order the source
            ' enumerates them.
            Dim destList As New DataObjectV401.Device.UserAuth.CUserInfoCollection

            Dim sourceItem As DataObjectV322.Device.UserAuth.CUserInfo

            For Each sourceItem In sourceList
                ' Passing Nothing makes ConvertItem build a fresh V401 item. If a source entry is
                ' itself Nothing, ConvertItem returns Nothing and that Nothing is added, so the
                ' result has the same count as the source.
                destList.Add(ConvertItem(sourceItem, Nothing))
            Next

            Return destList
        End Function

        ''' <summary>
        ''' Convert the CUserInfoCollection information to V401 information list
        ''' </summary>
        ''' <param name="sourceList">Source collection information</param>
        ''' <param name="destList">Destination collection information</param>
        ''' <returns>Source collections’ index which convert has completed</returns>
        Public Shared Function MoveCollection( _
            ByVal sourceList As DataObjectV322.Device.UserAuth.CUserInfoCollection, _
            ByRef destList As DataObjectV401.Device.UserAuth.CUserInfoCollection, _
            ByVal intStartIndex As Integer _
        ) As Integer

            Dim i As Integer
            ' Holds, in ascending order, the destList indexes of the items that may receive
            ' converted data. intSearchArrayIndex counts how many are stored, and intDestItemIndex
            ' counts how many of them have been filled so far.
            Dim aryIntSearchArray() As Integer = Nothing
            Dim intSearchArrayIndex As Integer = 0
            Dim intDestItemIndex As Integer = 0
            Dim intReturnValue As Integer
            Dim destItem As DataObjectV322.Device.UserAuth.CUserInfo

            With destList
                ' Nothing is converted unless intStartIndex is at most the last index, so a start
                ' past the end returns 0 and leaves destList unchanged.
                If intStartIndex <= .Count - 1 Then
                    For i = intStartIndex To .Count - 1
                        ' Only destination items flagged Add or Change are eligible. Their Case
                        ' branches are empty on purpose, so execution falls through to the
                        ' recording step, while every other flag skips the item through Continue
                        ' For.
                        Select Case .Item(i).EditFlag
                            Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Add
                            Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Change
                            Case Else
                                Continue For
                        End Select

                        ' The array grows by one slot for each eligible item, so after the loop
                        ' its length equals intSearchArrayIndex.
                        ReDim Preserve aryIntSearchArray(intSearchArrayIndex)
                        aryIntSearchArray(intSearchArrayIndex) = i
                        intSearchArrayIndex += 1
                    Next
                    ' With no eligible destination item the source list is not read at all and 0
                    ' is returned.
                    If intSearchArrayIndex > 0 Then
                        ' Source items flagged Add, Change or Complete are paired in order with
                        ' the recorded destination slots, so the nth qualifying source item is
                        ' written into the nth eligible destination item. Example: with
                        ' intStartIndex 1 and eligible destinations at indexes 1 and 3, three
                        ' qualifying source items s0, s1 and s2 give s0 into item 1 and s1 into
                        ' item 3, and the loop exits before s2, returning 2.
                        For Each destItem In sourceList
                            Select Case destItem.EditFlag
                                Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Add, _
                                     DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Change, _
                                     DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Complete

                                    ' Stops once every eligible slot is filled, so extra source
                                    ' items are ignored rather than appended.
                                    If intDestItemIndex >= intSearchArrayIndex Then Exit For
                                    ' The existing destination object is passed in, so ConvertItem
                                    ' updates it in place and its return value is not needed; the
                                    ' item keeps its position in destList.
                                    ConvertItem(destItem, .Item(aryIntSearchArray(intDestItemIndex)))
                                    intDestItemIndex += 1
                            End Select
                        Next
                    End If
                End If
            End With

            ' The value returned is the number of source items converted, which equals the number
            ' of destination slots filled; it is not an index into either list.
            intReturnValue = intDestItemIndex

            Return intReturnValue
        End Function

        ''' <summary>
        ''' Convert the CUserInfo information to V401 information
        ''' </summary>
        ''' <param name="source">Source information</param>
        ''' <param name="dest">Destination information</param>
        ''' <returns>Destination information</returns>
        Public Shared Function ConvertItem( _
            ByVal source As DataObjectV322.Device.UserAuth.CUserInfo, _
            ByVal dest As DataObjectV401.Device.UserAuth.CUserInfo _
        ) As DataObjectV401.Device.UserAuth.CUserInfo

            ' A Nothing source yields Nothing, and any dest passed in is then left untouched.
            If source Is Nothing Then
                Return Nothing
            End If

            ' When dest is given, that same object is filled and returned, which is how
            ' MoveCollection updates items inside an existing collection.
            If dest Is Nothing Then
                dest = New DataObjectV401.Device.UserAuth.CUserInfo
            End If

            With dest
                ' *************** AuthUserSetting Information ***************
                If Not source.AuthUserSetting Is Nothing Then
                    ' Passing Nothing as the destination means a new CAuthUserSetting replaces
                    ' whatever dest held. The CardAuthData and ReferLicence steps further down
                    ' write into this new object, so they must stay after this assignment or their
                    ' values would be overwritten.
                    .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)
                End If
                ' *************** AuthUserSetting Information ***************

                ' *************** UserAuthData Information ***************
                If Not source.UserAuthData Is Nothing Then
                    ' The existing UserAuthData object of dest is filled in place rather than
                    ' replaced.
                    With .UserAuthData
                        ' When the source method is "BiometricAuth", nothing in this block is
                        ' copied, so dest keeps its previous UserAuthData values and its
                        ' AuthUserSetting gets no CardAuthData.
                        If source.UserAuthData.DeviceAuthMethod <> "BiometricAuth" Then
                            .DeviceAuthMethod = source.UserAuthData.DeviceAuthMethod
                            .AuthNo = source.UserAuthData.AuthNo
                            .AuthDataSize = source.UserAuthData.AuthDataSize
                            .AuthData = source.UserAuthData.AuthData
                            .CardType = source.UserAuthData.CardType
                            ' This check matches the one guarding the AuthUserSetting conversion
                            ' above, so dest.AuthUserSetting here is the object created there.
                            If Not source.AuthUserSetting Is Nothing Then dest.AuthUserSetting.CardAuthData = source.AuthUserSetting.CardAuthData
                        End If
                    End With
                End If
                ' *************** UserAuthData Information ***************

                If Not source.AuthCounter Is Nothing Then
                    ' *************** AuthCounter Information ***************
                    .AuthCounter = New DataObjectV401.Device.UserAuth.Parameter.CAuthCounter

                    ' A new AuthCounter was created just above, so counters already held by dest
                    ' are discarded rather than merged. When source.AuthCounter is Nothing, dest
                    ' keeps its AuthCounter as it was.
                    With .AuthCounter
                        .AuthNo = source.AuthCounter.AuthNo
                        .UserType = source.AuthCounter.UserType

                        ' One counter variable is reused by all five loops below. Each For resets
                        ' it to 0, and a source list with Count 0 yields an empty destination
                        ' list.
                        Dim intLoopCounter As Integer = 0

                        ' *************** AuthCounter's TotalCounterList Information ***************
                        .TotalCounterList = New DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection

                        ' Each entry is converted into a new V401 object and appended, keeping the
                        ' source order.
                        For intLoopCounter = 0 To source.AuthCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList(intLoopCounter), Nothing))
                        Next
                        ' *************** AuthCounter's TotalCounterList Information ***************

                        ' *************** AuthCounter's CopyCounterList Information ***************
                        .CopyCounterList = New DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection

                        For intLoopCounter = 0 To source.AuthCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList(intLoopCounter), Nothing))
                        Next
                        ' *************** AuthCounter's CopyCounterList Information ***************

                        ' *************** AuthCounter's PrintCounterList Information ***************
                        .PrintCounterList = New DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection

                        For intLoopCounter = 0 To source.AuthCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList(intLoopCounter), Nothing))
                        Next
                        ' *************** AuthCounter's PrintCounterList Information ***************

                        ' *************** AuthCounter's ScanFaxCounterList Information ***************
                        .ScanFaxCounterList = New DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection

                        For intLoopCounter = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(intLoopCounter), Nothing))
                        Next
                        ' *************** AuthCounter's ScanFaxCounterList Information ***************

                        ' *************** AuthCounter's TotalSizeCounterList Information ***************
                        .TotalSizeCounterList = New DataObjectV401.Device.UserAuth.Parameter.CSizeCounterCollection

                        For intLoopCounter = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                            ' Size counters go through ConvertSizeCounter, which copies a size
                            ' code instead of a counter type.
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(intLoopCounter), Nothing))
                        Next
                        ' *************** AuthCounter's TotalSizeCounterList Information ***************
                    End With
                    ' *************** AuthCounter Information ***************
                End If

                ' *************** ReferLicence Information ***************
                If Not source.AuthUserSetting Is Nothing Then
                    ' Only the refer-level switch and the level value are copied from the source
                    ' ReferLicence.
                    With .AuthUserSetting.ReferLicence.ReferLevelSetting
                        ' The source AuthUserSetting is read here under the same check used above,
                        ' so this step runs only when source.AuthUserSetting is set.
                        .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                        .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                    End With

                    With .AuthUserSetting.ReferLicence.ReferGroupSetting
                        Dim ReferGroupData As DataObjectV401.Device.UserAuth.Parameter.CUserReferLicenceGroup
                        ' The group list is not taken from the source. Twenty groups are created,
                        ' numbered "1" to "20" as strings, and appended with Add to the
                        ' ReferGroupList of the AuthUserSetting created above.
                        For intLoopCounter As Integer = 1 To 20
                            ReferGroupData = New DataObjectV401.Device.UserAuth.Parameter.CUserReferLicenceGroup
                            ReferGroupData.ReferGroupNo = intLoopCounter.ToString()
                            .ReferGroupList.Add(ReferGroupData)
                        Next
                    End With
                End If
                ' *************** ReferLicence Information ***************

                .EditFlag = CCommon.GetEditFlag(source.EditFlag)

                ' EditFlag, set just above through CCommon.GetEditFlag, and IsExecuteCounterClear
                ' are copied whenever source is not Nothing, even when every optional section was
                ' skipped.
                .IsExecuteCounterClear = source.IsExecuteCounterClear
            End With

            Return dest
        End Function

        ''' <summary>
        ''' Convert the CAuthUserSetting information to V401 information
        ''' </summary>
        ''' <param name="source">Source information</param>
        ''' <param name="dest">Destination information</param>
        ''' <returns>Destination information</returns>
        Public Shared Function ConvertAuthUserSetting( _
            ByVal source As DataObjectV322.Device.UserAuth.Parameter.CAuthUserSetting, _
            ByRef dest As DataObjectV401.Device.UserAuth.Parameter.CAuthUserSetting _
        ) As DataObjectV401.Device.UserAuth.Parameter.CAuthUserSetting

            ' dest is ByRef, so when a Nothing variable is passed in, the caller's variable also
            ' receives the new object along with the return value.
            If dest Is Nothing Then
                dest = New DataObjectV401.Device.UserAuth.Parameter.CAuthUserSetting
            End If

            ' Every section is copied field by field. The nested objects of dest, such as
            ' FunctionLimit, are filled in place, and the matching source sub-objects are read
            ' directly.
            With dest
                .AuthNo = source.AuthNo
                .UserType = source.UserType
                .Address = source.Address
                .UserName = source.UserName
                ' OverWritePassword and Password are copied as they stand, with no change to
                ' either value.
                .OverWritePassword = source.OverWritePassword
                .Password = source.Password

                .TargetTrackType = source.TargetTrackType
                .TrackID = source.TrackID
                .TrackName = source.TrackName

                ' *************** FunctionLimit Information ***************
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
                ' *************** FunctionLimit Information ***************

                ' *************** TotalPrint Information ***************
                With .TotalPrint
                    .Limit = source.TotalPrint.Limit
                    .IsLimitOn = source.TotalPrint.IsLimitOn
                End With
                ' *************** TotalPrint Information ***************

                ' *************** BwPrint Information ***************
                With .BwPrint
                    ' BwPrint and ColorPrint carry the same three fields and are copied the same
                    ' way.
                    .IsLimitOn = source.BwPrint.IsLimitOn
                    .IsPrint = source.BwPrint.IsPrint
                    .Limit = source.BwPrint.Limit
                End With
                ' *************** BwPrint Information ***************

                ' *************** ColorPrint Information ***************
                With .ColorPrint
                    .IsLimitOn = source.ColorPrint.IsLimitOn
                    .IsPrint = source.ColorPrint.IsPrint
                    .Limit = source.ColorPrint.Limit
                End With
                ' *************** ColorPrint Information ***************

                ' *************** ColorSend Information ***************
                With .ColorSend
                    .IsSend = source.ColorSend.IsSend
                End With
                ' *************** ColorSend Information ***************

                ' *************** BoxNumberLimit Information ***************
                With .BoxNumberLimit
                    ' The IsLimitOn/Limit pair and the LimitOn/LimitValue pair are copied
                    ' separately, so neither pair is derived from the other.
                    .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                    .Limit = source.BoxNumberLimit.Limit
                    .LimitOn = source.BoxNumberLimit.LimitOn
                    .LimitValue = source.BoxNumberLimit.LimitValue
                End With
                ' *************** BoxNumberLimit Information ***************
            End With

            Return dest
        End Function

        ''' <summary>
        ''' Convert the CTypeCounter information to V401 information
        ''' </summary>
        ''' <param name="source">Source information</param>
        ''' <param name="dest">Destination information</param>
        ''' <returns>Destination information</returns>
        Public Shared Function ConvertTypeCounter( _
            ByVal source As DataObjectV322.Device.UserAuth.Parameter.CTypeCounter, _
            ByRef dest As DataObjectV401.Device.UserAuth.Parameter.CTypeCounter _
        ) As DataObjectV401.Device.UserAuth.Parameter.CTypeCounter

            ' A Nothing dest is replaced by a new counter, and the ByRef parameter hands that
            ' object back to the caller's variable as well as returning it. ConvertItem always
            ' passes Nothing, so each entry it builds is a new object.
            If dest Is Nothing Then
                dest = New DataObjectV401.Device.UserAuth.Parameter.CTypeCounter
            End If

            With dest
                .CounterType = source.CounterType
                .Count = source.Count
            End With

            Return dest
        End Function

        ''' <summary>
        ''' Convert the CSizeCounter information to V401 information
        ''' </summary>
        ''' <param name="source">Source information</param>
        ''' <param name="dest">Destination information</param>
        ''' <returns>Destination information</returns>
        Public Shared Function ConvertSizeCounter( _
            ByVal source As DataObjectV322.Device.UserAuth.Parameter.CSizeCounter, _
            ByRef dest As DataObjectV401.Device.UserAuth.Parameter.CSizeCounter _
            ) As DataObjectV401.Device.UserAuth.Parameter.CSizeCounter

            ' Follows the same pattern as ConvertTypeCounter, with SizeCode in place of
            ' CounterType.
            If dest Is Nothing Then
                dest = New DataObjectV401.Device.UserAuth.Parameter.CSizeCounter
            End If

            With dest
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With

            Return dest
        End Function

    End Class

End Namespace
