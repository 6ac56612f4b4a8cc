' Converts user authentication records from the V31 data model into the V32 model, copying
' settings and counters field by field. CreateCollection builds a new V32 collection, while
' MoveCollection writes V31 edits into existing V32 entries flagged NEW_ or DELETE. Both go
' through ConvertItem, which uses ConvertAuthUserSetting, ConvertTypeCounter and
' ConvertSizeCounter for the nested parts and maps the edit flag through CCommon.GetEditFlag. Each
' converter fills the V32 object it is given, or creates one when given Nothing, and returns it.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V31toV32.Common

Namespace V31toV32.UserAuth
Public Class CUser

#Region " Public Shared Method "
    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' CreateCollection
    ''' </summary>
    ''' <param name="sourceList"></param>
    ''' <returns></returns>
    ''' --------------------------------------------------------------------
    Public Shared Function CreateCollection(ByVal sourceList As v3.DataObjectV31.Device.UserAuth.CUserInfoCollection) As v3.DataObjectV32.Device.UserAuth.CUserInfoCollection
        ' Produces one V32 entry per source entry, in source order. An empty source gives an empty
        ' collection.
        Dim dest As New v3.DataObjectV32.Device.UserAuth.CUserInfoCollection

        For Each source As v3.DataObjectV31.Device.UserAuth.CUserInfo In sourceList
            ' Passing Nothing makes ConvertItem allocate a fresh V32 entry. A Nothing item in
            ' sourceList makes ConvertItem return Nothing, and that Nothing is added as an entry.
            dest.Add(ConvertItem(source, Nothing))
        Next

        Return dest
    End Function

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' MoveCollection
    ''' </summary>
    ''' <param name="sourceList"></param>
    ''' <param name="destList"></param>
    ''' <param name="intStartIndex"></param>
    ''' <returns></returns>
    ''' --------------------------------------------------------------------
    Public Shared Function MoveCollection(ByVal sourceList As v3.DataObjectV31.Device.UserAuth.CUserInfoCollection, _
                                          ByRef destList As v3.DataObjectV32.Device.UserAuth.CUserInfoCollection, _
                                          ByVal intStartIndex As Integer) As Integer
        ' Pairs V32 slots with V31 edits in order. Example: destination flags at indices 3, 4 and
        ' 5 are NEW_, another flag and DELETE, and intStartIndex is 3, so the slots are 3 and 5.
        ' Source flags EDIT_UP, another flag, EDIT_DOWN and EDIT_UP write into entries 3 and 5,
        ' the last source entry ends the loop, and 2 is returned.
        Dim i As Integer
        ' The slot array starts as Nothing and grows by one element per matching entry. indexCount
        ' always equals its length.
        Dim indexOnV32Collection() As Integer = Nothing
        Dim indexCount As Integer = 0
        ' Counts the entries written. It is both the next slot to use and the return value, so 0
        ' comes back when no slot or no edited source entry exists.
        Dim sourceListIndex As Integer = 0


        With destList
            ' This runs only when at least one entry lies from intStartIndex to the end. With
            ' Count 5, a start of 3 scans indices 3 and 4, while a start of 4 scans index 4 only.
            If intStartIndex <= .Count - 1 Then
                For i = intStartIndex To .Count - 1
                    ' The NEW_ and DELETE branches are empty on purpose: they drop through to
                    ' record the index, while any other flag skips the entry.
                    Select Case .Item(i).EditFlag
                        Case v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.NEW_
                        Case v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.DELETE

                        Case Else
                            Continue For
                    End Select

                    ' ReDim Preserve allocates a new array one longer and copies the earlier
                    ' indices into it before the new index is stored.
                    ReDim Preserve indexOnV32Collection(indexCount)
                    indexOnV32Collection(indexCount) = i
                    indexCount += 1
                Next

                ' With no NEW_ or DELETE slot, the source list is never read.
                If indexCount > 0 Then
                    For Each source As v3.DataObjectV31.Device.UserAuth.CUserInfo In sourceList
                        Select Case source.EditFlag
                            Case v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.EDIT_UP, _
                                 v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.EDIT_DOWN, _
                                 v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.ORG_EDIT_UP
                                ' Slots are filled in ascending order, one per source entry
                                ' flagged EDIT_UP, EDIT_DOWN or ORG_EDIT_UP. Such entries beyond
                                ' the slots found are not written. The result of
                                ' ConvertItem is not kept because the existing entry is changed in
                                ' place.
                                If sourceListIndex >= indexCount Then Exit For
                                ' ConvertItem replaces the AuthUserSetting and AuthCounter of this
                                ' existing entry with newly built objects whenever the source has
                                ' them; it does not merge with the old values.
                                ConvertItem(source, .Item(indexOnV32Collection(sourceListIndex)))
                                sourceListIndex += 1

                            Case Else
                                Continue For
                        End Select
                    Next
                End If
            End If
        End With

        ' Callers can compare this count with the number of edited source entries to see how many
        ' could not be placed.
        Return sourceListIndex
    End Function

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' Convert Item
    ''' </summary>
    ''' <param name="source"></param>
    ''' <param name="dest"></param>
    ''' <returns></returns>
    ''' --------------------------------------------------------------------
    Public Shared Function ConvertItem(ByVal source As v3.DataObjectV31.Device.UserAuth.CUserInfo, _
                                       ByVal dest As v3.DataObjectV32.Device.UserAuth.CUserInfo) As v3.DataObjectV32.Device.UserAuth.CUserInfo

        ' ConvertItem returns Nothing only for a Nothing source. Otherwise it returns the filled
        ' entry, which is dest itself when one was passed in.
        If source Is Nothing = True Then
            Return Nothing
        End If

        If dest Is Nothing = True Then
            dest = New v3.DataObjectV32.Device.UserAuth.CUserInfo
        End If

        Dim i As Integer
        Dim j As Integer
        Dim userReferLevelGroup As v3.DataObjectV32.Device.UserAuth.Parameter.CUserReferLicenceGroup

        With dest
            ' Nothing is passed, so a new V32 setting always replaces any setting already on dest.
            ' When the source has no setting, dest keeps its current one.
            If source.AuthUserSetting Is Nothing = False Then
                .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)
            End If

            'Check State Parameter.
            If source.AuthCounter Is Nothing = False Then
                ' A new counter object replaces the old one each time. The four type-counter lists
                ' and the size-counter list are rebuilt from the source, one converted item per
                ' source item. The source lists are read without a Nothing check.
                .AuthCounter = New v3.DataObjectV32.Device.UserAuth.Parameter.CAuthCounter
                With .AuthCounter
                    .AuthNo = source.AuthCounter.AuthNo
                    .UserType = source.AuthCounter.UserType

                    'Total Counter List.
                    i = 0
                    ' Each loop runs from 0 to Count - 1, so an empty source list leaves an empty
                    ' V32 list.
                    .TotalCounterList = New v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection
                    For i = 0 To source.AuthCounter.TotalCounterList.Count - 1
                        .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList.Item(i), Nothing))
                    Next

                    'Copy Counter List.
                    .CopyCounterList = New v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection
                    For i = 0 To source.AuthCounter.CopyCounterList.Count - 1
                        .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList.Item(i), Nothing))
                    Next

                    'Print Counter List.
                    .PrintCounterList = New v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection
                    For i = 0 To source.AuthCounter.PrintCounterList.Count - 1
                        .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList.Item(i), Nothing))
                    Next

                    'Scan Fax Counter List.
                    .ScanFaxCounterList = New v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection
                    For i = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                        .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList.Item(i), Nothing))
                    Next

                    'Total Size Counter List.
                    .TotalSizeCounterList = New v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounterCollection
                    For i = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                        .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList.Item(i), Nothing))
                    Next

                End With
            End If

            ' source.AuthUserSetting is read here only when the source carries one.
            If source.AuthUserSetting Is Nothing = False Then
                ' Writes into the ReferLicence of the setting just created. This depends on the
                ' V32 setting exposing ReferLicence, ReferLevelSetting and ReferGroupSetting
                ' objects after construction.
                With .AuthUserSetting.ReferLicence.ReferLevelSetting
                    .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                    .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                End With

                With .AuthUserSetting.ReferLicence.ReferGroupSetting
                    ' Appends 20 groups numbered "1" to "20" as strings, with only ReferGroupNo
                    ' set. No group data is read from the source. Because the setting object was
                    ' newly created, the list receives these 20 on the fresh object.
                    For j = 1 To 20
                        userReferLevelGroup = New v3.DataObjectV32.Device.UserAuth.Parameter.CUserReferLicenceGroup()
                        userReferLevelGroup.ReferGroupNo = j.ToString()
                        .ReferGroupList.Add(userReferLevelGroup)
                    Next
                End With
            End If

            ' The flag is converted between the two enum types by CCommon.GetEditFlag. This line
            ' and the next always run, even when the source has neither a setting nor counters.
            .EditFlag = CCommon.GetEditFlag(source.EditFlag)
            .IsExecuteCounterClear = source.IsExecuteCounterClear

        End With

        ' When dest was passed in, the caller's own object comes back filled.
        Return dest

    End Function

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' Convert AuthUserSetting
    ''' </summary>
    ''' <param name="objV31AuthUserSetting"></param>
    ''' <param name="objV32AuthUserSetting"></param>
    ''' <returns></returns>
    ''' --------------------------------------------------------------------
    Public Shared Function ConvertAuthUserSetting(ByVal objV31AuthUserSetting As v3.DataObjectV31.Device.UserAuth.Parameter.CAuthUserSetting, _
                                                  ByRef objV32AuthUserSetting As v3.DataObjectV32.Device.UserAuth.Parameter.CAuthUserSetting) _
                                                    As v3.DataObjectV32.Device.UserAuth.Parameter.CAuthUserSetting

        ' The parameter is ByRef, so a caller passing a variable that holds Nothing receives the
        ' new object in it as well as in the return value. The V31 argument and its nested groups
        ' are read without a Nothing check.
        If objV32AuthUserSetting Is Nothing Then
            objV32AuthUserSetting = New v3.DataObjectV32.Device.UserAuth.Parameter.CAuthUserSetting
        End If

        With objV32AuthUserSetting
            ' Scalar values, including Password and OverWritePassword, are copied as they are,
            ' with no conversion.
            .AuthNo = objV31AuthUserSetting.AuthNo
            .UserType = objV31AuthUserSetting.UserType
            .Address = objV31AuthUserSetting.Address
            .UserName = objV31AuthUserSetting.UserName
            .OverWritePassword = objV31AuthUserSetting.OverWritePassword
            .Password = objV31AuthUserSetting.Password
            .TargetTrackType = objV31AuthUserSetting.TargetTrackType
            .TrackID = objV31AuthUserSetting.TrackID
            .TrackName = objV31AuthUserSetting.TrackName
            'FunctionLimit.
            With .FunctionLimit
                .IsEnablePrint = objV31AuthUserSetting.FunctionLimit.IsEnablePrint
                .IsEnableScan = objV31AuthUserSetting.FunctionLimit.IsEnableScan
                .IsEnablePrintSend = objV31AuthUserSetting.FunctionLimit.IsEnablePrintSend
                .IsEnableCopy = objV31AuthUserSetting.FunctionLimit.IsEnableCopy
                .IsEnableFaxSend = objV31AuthUserSetting.FunctionLimit.IsEnableFaxSend
                .IsEnableBox = objV31AuthUserSetting.FunctionLimit.IsEnableBox
            End With
            'TotalPrint.
            With .TotalPrint
                .Limit = objV31AuthUserSetting.TotalPrint.Limit
                .IsLimitOn = objV31AuthUserSetting.TotalPrint.IsLimitOn
            End With
            'BwPrint.
            With .BwPrint
                .IsLimitOn = objV31AuthUserSetting.BwPrint.IsLimitOn
                .IsPrint = objV31AuthUserSetting.BwPrint.IsPrint
                .Limit = objV31AuthUserSetting.BwPrint.Limit
            End With
            'ColorPrint.
            With .ColorPrint
                .IsLimitOn = objV31AuthUserSetting.ColorPrint.IsLimitOn
                .IsPrint = objV31AuthUserSetting.ColorPrint.IsPrint
                .Limit = objV31AuthUserSetting.ColorPrint.Limit
            End With
            'ColorSend.
            With .ColorSend
                .IsSend = objV31AuthUserSetting.ColorSend.IsSend
            End With
            'BoxNumberLimit.
            With .BoxNumberLimit
                .IsLimitOn = objV31AuthUserSetting.BoxNumberLimit.IsLimitOn
                .Limit = objV31AuthUserSetting.BoxNumberLimit.Limit
                .LimitOn = objV31AuthUserSetting.BoxNumberLimit.LimitOn
                .LimitValue = objV31AuthUserSetting.BoxNumberLimit.LimitValue
            End With
        End With

        Return objV32AuthUserSetting

    End Function

    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' Convert UserTrackCounter
    ''' </summary>
    ''' <param name="objV31UserTypeCounter"></param>
    ''' <param name="objV32UserTypeCounter"></param>
    ''' <returns></returns>
    ''' --------------------------------------------------------------------
    Public Shared Function ConvertTypeCounter(ByVal objV31UserTypeCounter As v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounter, _
                                              ByRef objV32UserTypeCounter As v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter) _
                                                As v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter

        ' Works like ConvertAuthUserSetting: it creates the counter through the ByRef argument
        ' when it is Nothing, then copies CounterType and Count. The V31 counter is not checked
        ' for Nothing.
        If objV32UserTypeCounter Is Nothing Then
            objV32UserTypeCounter = New v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter
        End If

        With objV32UserTypeCounter
            .CounterType = objV31UserTypeCounter.CounterType
            .Count = objV31UserTypeCounter.Count
        End With

        Return objV32UserTypeCounter

    End Function
    
    ''' --------------------------------------------------------------------
    ''' <summary>
    ''' ConvertSizeCounter
    ''' </summary>
    ''' <param name="objV31UserSizeCounter"></param>
    ''' <param name="objV32UserSizeCounter"></param>
    ''' <returns></returns>
    ''' --------------------------------------------------------------------
    Public Shared Function ConvertSizeCounter(ByVal objV31UserSizeCounter As v3.DataObjectV31.Device.UserAuth.Parameter.CSizeCounter, _
                                              ByRef objV32UserSizeCounter As v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter) _
                                                As v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter

        ' The size counter follows the same pattern: it creates the counter when the argument is
        ' Nothing, then copies SizeCode and Count unchanged.
        If objV32UserSizeCounter Is Nothing Then
            objV32UserSizeCounter = New v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter
        End If

        With objV32UserSizeCounter
            .SizeCode = objV31UserSizeCounter.SizeCode
            .Count = objV31UserSizeCounter.Count
        End With

        Return objV32UserSizeCounter

    End Function

#End Region
End Class
End Namespace
