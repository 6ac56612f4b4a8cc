' Converts user-authentication records from the v4.01 data objects into the v3.1 data objects.
' CreateCollection builds a new v3.1 collection from every source item, while MoveCollection
' overwrites existing v3.1 items in place, pairing source items with destination items flagged Add
' or Update. Both rely on ConvertItem, which uses ConvertAuthUserSetting, ConvertTypeCounter and
' ConvertSizeCounter for the nested parts and maps the edit flag. Each Convert function takes an
' optional destination and creates one when it is Nothing, so passing Nothing always yields a new
' object.
Namespace V401toV31.UserAuth

    ''' <summary>
    ''' CUser
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CUser

        ''' <summary>
        ''' Create from old class
        ''' </summary>
        ''' <param name="sourceList"></param>
        ''' <returns>list</returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection(ByVal sourceList As bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfoCollection) As bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfoCollection

            ' The result has the same count and order as the source, and each entry is a new
            ' object because Nothing is passed as the destination. A Nothing entry in the source
            ' adds a Nothing entry here, since ConvertItem returns Nothing for it.
            Dim itemList As bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfoCollection
            itemList = New bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfoCollection()

            For Each item As bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfo In sourceList
                itemList.Add(ConvertItem(item, Nothing))
            Next

            Return itemList
        End Function

        ''' <summary>
        ''' Convert and Copy all items data to old class
        ''' </summary>
        ''' <param name="sourceList">Source object</param>
        ''' <param name="destList">Dest object</param>
        ''' <param name="intStartIndex">Start index in Dest</param>
        ''' <returns>Number of updated item</returns>
        ''' <remarks></remarks>
        Public Shared Function MoveCollection(ByVal sourceList As bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfoCollection, _
                                              ByRef destList As bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfoCollection, _
                                              ByVal intStartIndex As Integer) As Integer

            Dim i As Integer
            ' Holds the destination indices that may be overwritten. It grows one slot per match
            ' through ReDim Preserve and stays Nothing when no item qualifies.
            Dim intDestIndex As Integer()
            Dim intCount As Integer = 0
            Dim intUpdateIndex As Integer = 0
            Dim sourceItem As bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfo

            With destList
                ' When the start index is at or past the end of the destination, nothing is
                ' touched and 0 is returned.
                If (intStartIndex < .Count) Then
                    For i = intStartIndex To .Count - 1
                        ' Only destination items flagged Add or Update from the start index onward
                        ' are collected. For example, flags [Unchanged, Add, Delete, Update] with
                        ' start 0 give indices {1, 3} and a count of 2.
                        Select Case .Item(i).EditFlag
                            Case bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Add, _
                                 bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Update
                                ReDim Preserve intDestIndex(intCount)
                                intDestIndex(intCount) = i
                                intCount += 1
                        End Select
                    Next

                    ' Also guards the later read of intDestIndex, which is still Nothing when the
                    ' count is 0.
                    If (0 < intCount) Then
                        ' for each item of source
                        For Each sourceItem In sourceList

                            ' Source items flagged Add, Update or Unchanged each take the next
                            ' collected slot in order, and any other flag is skipped without using
                            ' a slot. With source flags [Add, Delete, Unchanged, Update] and slots
                            ' {1, 3}, source 0 goes to destination 1, source 2 goes to destination
                            ' 3, and the loop ends at source 3.
                            Select Case sourceItem.EditFlag
                                Case bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Add, _
                                     bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Update, _
                                     bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Unchanged
                                    ' Once every collected slot is filled, the remaining source
                                    ' items are not copied.
                                    If (intUpdateIndex >= intCount) Then Exit For
                                    ' The return value is ignored because ConvertItem writes into
                                    ' the existing destination object it is given.
                                    ConvertItem(sourceItem, .Item(intDestIndex(intUpdateIndex)))
                                    intUpdateIndex += 1

                            End Select

                        Next
                    End If
                End If
            End With

            ' Returns the number of destination items overwritten, from 0 up to intCount. destList
            ' is never reassigned, so the caller keeps the same collection object.
            MoveCollection = intUpdateIndex

        End Function

        ''' <summary>
        ''' Convert one data item
        ''' </summary>
        ''' <param name="source">soure object</param>
        ''' <param name="dest">dest object</param>
        ''' <returns>dest object</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfo, _
                                            ByVal dest As bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfo) As bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfo

            Dim intIndex As Integer
            Dim intCounter As Integer

            ' A Nothing source returns Nothing and leaves the destination untouched.
            If (source Is Nothing) Then
                ConvertItem = Nothing
                Return ConvertItem
            End If
            ' This is the path CreateCollection always takes. MoveCollection instead passes an
            ' existing item, which is updated in place.
            If (dest Is Nothing) Then
                dest = New bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfo()
            End If

            Dim referGroup As bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CUserReferLicenceGroup

            With dest

                ' Always replaces the destination's setting with a freshly built one, because
                ' Nothing is passed. The card data and refer licence steps below write into this
                ' new object, so they must run after this line.
                .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)

                If (source.UserAuthData IsNot Nothing) Then
                    ' Card fields are copied only when the method is "CardAuth" and the card type
                    ' is "Felica" or "Mifare". Otherwise the destination keeps whatever
                    ' UserAuthData values it already had.
                    With .UserAuthData

                        'Card Auth
                        If (source.UserAuthData.DeviceAuthMethod = "CardAuth") Then
                            If (source.UserAuthData.CardType = "Felica") OrElse _
                                (source.UserAuthData.CardType = "Mifare") Then
                                .DeviceAuthMethod = source.UserAuthData.DeviceAuthMethod
                                .AuthNo = source.UserAuthData.AuthNo
                                .AuthDataSize = source.UserAuthData.AuthDataSize
                                .AuthData = source.UserAuthData.AuthData
                                .CardType = source.UserAuthData.CardType
                                ' Writes into the setting object created a few lines above, not
                                ' into the one the destination held before the call.
                                dest.AuthUserSetting.CardAuthData = source.AuthUserSetting.CardAuthData
                            End If
                        End If
                    End With
                End If


                ' When the source has no counter, the destination keeps its existing AuthCounter
                ' and no refer groups are added.
                If (Not source.AuthCounter Is Nothing) Then

                    ' A new counter object replaces any previous one, so old counter lists are
                    ' discarded rather than merged.
                    .AuthCounter = New bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CAuthCounter()
                    With .AuthCounter

                        .AuthNo = source.AuthCounter.AuthNo
                        .UserType = source.AuthCounter.UserType

                        intIndex = 0

                        ' Total Counter
                        .TotalCounterList = New bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounterCollection
                        ' Each list is rebuilt element by element with new v3.1 counters in source
                        ' order. An empty source list gives an empty destination list.
                        For intIndex = 0 To source.AuthCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList(intIndex), Nothing))
                        Next

                        'Copy Counter
                        .CopyCounterList = New bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intIndex = 0 To source.AuthCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList(intIndex), Nothing))
                        Next

                        'Print Counter
                        .PrintCounterList = New bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intIndex = 0 To source.AuthCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList(intIndex), Nothing))
                        Next

                        'ScanFax Counter
                        .ScanFaxCounterList = New bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intIndex = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(intIndex), Nothing))
                        Next

                        'Size counter
                        .TotalSizeCounterList = New bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CSizeCounterCollection
                        For intIndex = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(intIndex), Nothing))
                        Next

                    End With

                    'Refer Licence for Unity40
                    'Refer Level
                    With .AuthUserSetting.ReferLicence.ReferLevelSetting
                        ' The refer level is written into the setting created earlier in this
                        ' method, taken from the source setting.
                        .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                        .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                    End With
                    'Refer Group
                    With .AuthUserSetting.ReferLicence.ReferGroupSetting
                        ' Appends twenty groups numbered "1" to "20" as strings, and these do not
                        ' come from the source. The list is not cleared first; it belongs to the
                        ' setting built earlier in this method.
                        For intCounter = 1 To 20
                            referGroup = New bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CUserReferLicenceGroup()
                            referGroup.ReferGroupNo = intCounter.ToString
                            .ReferGroupList.Add(referGroup)
                        Next
                    End With

                End If

                ' The flag is mapped even when the source had no counter, so MoveCollection
                ' callers see the converted flag on every updated item.
                .EditFlag = DataConvertV401.UnityToUnity.V401toV31.Common.CCommon.GetEditFlag(source.EditFlag)
                ' Copied as-is from the source.
                .IsExecuteCounterClear = source.IsExecuteCounterClear

            End With

            Return dest
        End Function

        ''' <summary>
        ''' Convert AuthUserSetting object
        ''' </summary>
        ''' <param name="objV401AuthUserSetting">v4.01 object</param>
        ''' <param name="objV31AuthUserSetting">v3.1 object</param>
        ''' <returns>v3.1 AuthUserSetting object</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertAuthUserSetting(ByVal objV401AuthUserSetting As bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CAuthUserSetting, _
                                                     ByRef objV31AuthUserSetting As bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CAuthUserSetting) As bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CAuthUserSetting
            ' Because the parameter is ByRef, a newly created object is also assigned back to the
            ' caller's variable.
            If (objV31AuthUserSetting Is Nothing) Then
                objV31AuthUserSetting = New bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CAuthUserSetting()
            End If

            With objV31AuthUserSetting
                ' Identity, password and tracking fields are copied one to one without conversion.
                .AuthNo = objV401AuthUserSetting.AuthNo
                .UserType = objV401AuthUserSetting.UserType
                .Address = objV401AuthUserSetting.Address
                .UserName = objV401AuthUserSetting.UserName
                .OverWritePassword = objV401AuthUserSetting.OverWritePassword
                .Password = objV401AuthUserSetting.Password
                .TargetTrackType = objV401AuthUserSetting.TargetTrackType
                .TrackID = objV401AuthUserSetting.TrackID
                .TrackName = objV401AuthUserSetting.TrackName

                ' Writes into the nested objects the destination already holds rather than
                ' replacing them, and the same applies to each block below.
                With .FunctionLimit

                    .IsEnablePrint = objV401AuthUserSetting.FunctionLimit.IsEnablePrint
                    .IsEnableScan = objV401AuthUserSetting.FunctionLimit.IsEnableScan
                    .IsEnablePrintSend = objV401AuthUserSetting.FunctionLimit.IsEnablePrintSend
                    .IsEnableCopy = objV401AuthUserSetting.FunctionLimit.IsEnableCopy
                    .IsEnableFaxSend = objV401AuthUserSetting.FunctionLimit.IsEnableFaxSend
                    .IsEnableBox = objV401AuthUserSetting.FunctionLimit.IsEnableBox

                End With

                With .TotalPrint
                    .Limit = objV401AuthUserSetting.TotalPrint.Limit
                    .IsLimitOn = objV401AuthUserSetting.TotalPrint.IsLimitOn
                End With

                With .BwPrint
                    .IsLimitOn = objV401AuthUserSetting.BwPrint.IsLimitOn
                    .IsPrint = objV401AuthUserSetting.BwPrint.IsPrint
                    .Limit = objV401AuthUserSetting.BwPrint.Limit
                End With

                With .ColorPrint
                    .IsLimitOn = objV401AuthUserSetting.ColorPrint.IsLimitOn
                    .IsPrint = objV401AuthUserSetting.ColorPrint.IsPrint
                    .Limit = objV401AuthUserSetting.ColorPrint.Limit
                End With

                With .ColorSend
                    .IsSend = objV401AuthUserSetting.ColorSend.IsSend
                End With

                With .BoxNumberLimit
                    .IsLimitOn = objV401AuthUserSetting.BoxNumberLimit.IsLimitOn
                    .Limit = objV401AuthUserSetting.BoxNumberLimit.Limit
                    ' Both the Limit/IsLimitOn pair and the LimitValue/LimitOn pair are carried
                    ' across.
                    .LimitOn = objV401AuthUserSetting.BoxNumberLimit.LimitOn
                    .LimitValue = objV401AuthUserSetting.BoxNumberLimit.LimitValue
                End With
            End With

            Return objV31AuthUserSetting
        End Function

        ''' <summary>
        ''' Convert TypeCounter object
        ''' </summary>
        ''' <param name="objV401UserTypeCounter">v4.01 object</param>
        ''' <param name="objV31UserTypeCounter">v3.1 object</param>
        ''' <returns>v3.1 TypeCounter object</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTypeCounter(ByVal objV401UserTypeCounter As bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter, _
                                                             ByRef objV31UserTypeCounter As bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounter) As bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounter
            ' Same create-when-Nothing rule as the other converters; the ByRef parameter also
            ' receives the new object.
            If (objV31UserTypeCounter Is Nothing) Then
                objV31UserTypeCounter = New bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounter()
            End If

            With objV31UserTypeCounter

                ' Only the counter type and its count are copied.
                .CounterType = objV401UserTypeCounter.CounterType
                .Count = objV401UserTypeCounter.Count

            End With

            Return objV31UserTypeCounter
        End Function

        ''' <summary>
        ''' Convert SizeCounter object
        ''' </summary>
        ''' <param name="objV401UserSizeCounter">v4.01 object</param>
        ''' <param name="objV31UserSizeCounter">v3.1 object</param>
        ''' <returns>v3.1 SizeCounter object</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertSizeCounter(ByVal objV401UserSizeCounter As bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter, _
                                                  ByRef objV31UserSizeCounter As bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CSizeCounter) As bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CSizeCounter

            ' Same create-when-Nothing rule as the other converters; the ByRef parameter also
            ' receives the new object.
            If (objV31UserSizeCounter Is Nothing) Then
                objV31UserSizeCounter = New bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CSizeCounter()
            End If

            With objV31UserSizeCounter

                ' Only the size code and its count are copied.
                .SizeCode = objV401UserSizeCounter.SizeCode
                .Count = objV401UserSizeCounter.Count

            End With

            Return objV31UserSizeCounter
        End Function

    End Class
End Namespace
