Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV30.Common
Imports System.Runtime.InteropServices

Namespace V40toV30.UserAuth
    Public Class CUser

#Region " Public Methods "

        'Authorized User 

        'Create Collection
        ''' <summary>
        ''' Create CollectionClass method of ConvertClass
        ''' </summary>
        ''' <param name="sourceList">()</param>
        ''' <returns>()</returns>
        Public Shared Function CreateCollection( _
                ByVal sourceList As DataObjectV40.Device.UserAuth.CUserInfoCollection _
                ) As DataObjectV30.Device.UserAuth.CUserInfoCollection

            Dim oConvertedCollection As New DataObjectV30.Device.UserAuth.CUserInfoCollection
            For Each oItem As DataObjectV40.Device.UserAuth.CUserInfo In sourceList
                ' Each entry is new and takes its edit flag from the source item.
                oConvertedCollection.Add(ConvertItem(oItem, Nothing))
            Next
            Return oConvertedCollection

        End Function

        'Move Collection
        ''' <summary>
        ''' Move Collection method of ConvertClass
        ''' </summary>
        ''' <param name="sourceList">()</param>
        ''' <param name="destList">()</param>
        ''' <param name="intStartIndex">()</param>
        ''' <returns>()</returns>
        Public Shared Function MoveCollection( _
                    ByVal sourceList As DataObjectV40.Device.UserAuth.CUserInfoCollection, _
                    ByRef destList As DataObjectV30.Device.UserAuth.CUserInfoCollection, _
                    ByVal intStartIndex As Integer _
                    ) As Integer

            Dim i As Integer
            Dim intFindedCount As Integer = 0
            Dim intFindedIndexList As Integer() = Nothing
            Dim intDestCollectionIndex As Integer = 0

            '1.UpdateCollection when necessary number matched count
            Dim oDestCollection As DataObjectV30.Device.UserAuth.CUserInfoCollection = destList
            ' When intStartIndex is beyond the last index, nothing is copied and 0 is returned.
            If intStartIndex <= oDestCollection.Count - 1 Then
                For i = intStartIndex To oDestCollection.Count - 1
                    ' Only Add and Modify entries take data, and they are written in place through
                    ' their existing objects, so untouched entries keep what they held.
                    Select Case oDestCollection(i).EditFlag
                        Case DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Modify, _
                                DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Add
                            '2.Find out Index of changed item in Destination collection
                            'Find Index for Next item is changed(Add, Modify)
                            ReDim Preserve intFindedIndexList(intFindedCount)
                            intFindedIndexList(intFindedCount) = i
                            intFindedCount += 1
                    End Select
                Next

                '3.Move the detail information from Source collection to Destination Collection
                'there is at least 1 item was add or modify
                If intFindedCount > 0 Then

                    'Loop all item in source Collection
                    Dim oSourceCollection As DataObjectV40.Device.UserAuth.CUserInfoCollection = sourceList
                    For Each sourceItem As DataObjectV40.Device.UserAuth.CUserInfo In oSourceCollection
                        '4.Move the detail information to Matched detail object
                        '(if the source item matched with change item in Destination collection)
                        Select Case sourceItem.EditFlag
                            ' Items with any other flag are skipped and use up no destination
                            ' entry.
                            Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Original, _
                                    DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Add, _
                                    DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Modify
                                ' The nth source item with a copied flag goes into the nth changed
                                ' destination entry, matched by order only. For example, with
                                ' start 1 and flags Modify, Original, Add, Modify at indices 1 to
                                ' 4, the list is {1,3,4}, and the first three such source items
                                ' fill those entries in turn. Such source items beyond the
                                ' changed entries are not written.
                                If intDestCollectionIndex >= intFindedCount Then Exit For
                                ConvertItem(sourceItem, oDestCollection(intFindedIndexList(intDestCollectionIndex)))
                                intDestCollectionIndex += 1
                        End Select
                    Next
                End If
            End If

            '5.Return Number of converted items
            MoveCollection = intDestCollectionIndex

        End Function

        'Convert Item Class
        ''' <summary>
        ''' Convert Item Class method of ConvertClass
        ''' </summary>
        ''' <param name="source">()</param>
        ''' <param name="dest">()</param>
        ''' <returns>()</returns>
        Public Shared Function ConvertItem( _
                ByVal source As DataObjectV40.Device.UserAuth.CUserInfo, _
                 ByVal dest As DataObjectV30.Device.UserAuth.CUserInfo _
                 ) As DataObjectV30.Device.UserAuth.CUserInfo

            ' A Nothing source gives Nothing, which CreateCollection adds to the new collection as
            ' it is.
            If source Is Nothing Then Return Nothing

            ' MoveCollection passes an existing entry to fill, while CreateCollection passes
            ' Nothing to get a new one.
            If dest Is Nothing Then dest = New DataObjectV30.Device.UserAuth.CUserInfo

            Dim I As Integer
            Dim userRefer As DataObjectV30.Device.UserAuth.Parameter.CUserReferLicenceGroup
            With dest

                'AuthUse
                .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)

                'AuthCounter
                If (Not (source.AuthCounter Is Nothing)) Then

                    ' The counters are rebuilt from scratch, so none from an earlier dest survive.
                    ' All five source lists must be non-Nothing.
                    .AuthCounter = New DataObjectV30.Device.UserAuth.Parameter.CAuthCounter
                    With .AuthCounter
                        .AuthNo = source.AuthCounter.AuthNo
                        .UserType = source.AuthCounter.UserType
                        .TotalCounterList = New DataObjectV30.Device.UserAuth.Parameter.CTypeCounterCollection
                        For I = 0 To source.AuthCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList(I), Nothing))
                        Next
                        .CopyCounterList = New DataObjectV30.Device.UserAuth.Parameter.CTypeCounterCollection
                        For I = 0 To source.AuthCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList(I), Nothing))
                        Next
                        .PrintCounterList = New DataObjectV30.Device.UserAuth.Parameter.CTypeCounterCollection
                        For I = 0 To source.AuthCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList(I), Nothing))
                        Next
                        .ScanFaxCounterList = New DataObjectV30.Device.UserAuth.Parameter.CTypeCounterCollection
                        For I = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(I), Nothing))
                        Next
                        .TotalSizeCounterList = New DataObjectV30.Device.UserAuth.Parameter.CSizeCounterCollection
                        For I = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(I), Nothing))
                        Next
                    End With
                    ' Refer level and refer groups are set only when an AuthCounter exists. This
                    ' must come after the setting is rebuilt above, or the values would land on
                    ' the old object. Both ReferLicence objects must be set.
                    With .AuthUserSetting.ReferLicence.ReferLevelSetting
                        .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                        .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                    End With


                    ' Create Dummy ReferGroupList
                    With .AuthUserSetting.ReferLicence.ReferGroupSetting
                        ' Adds 20 groups numbered "1" to "20" as text, without copying any group
                        ' data from the source.
                        For I = 1 To 20
                            userRefer = New DataObjectV30.Device.UserAuth.Parameter.CUserReferLicenceGroup
                            userRefer.ReferGroupNo = I.ToString()
                            .ReferGroupList.Add(userRefer)
                        Next
                    End With

                End If

                ' Runs whether or not a counter exists, so each converted entry carries the mapped
                ' change flag.
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)

                .IsExecuteCounterClear = source.IsExecuteCounterClear

            End With

            ConvertItem = dest

        End Function

        ''' <summary>
        ''' Convert Item Class Public Function ConvertAuthUserSetting method of ConvertClass
        ''' </summary>
        ''' <param name="objV40AuthUserSetting">()</param>
        ''' <param name="objV30AuthUserSetting">()</param>
        ''' <returns>()</returns>
        Public Shared Function ConvertAuthUserSetting( _
                                                       ByVal objV40AuthUserSetting As DataObjectV40.Device.UserAuth.Parameter.CAuthUserSetting, _
                                                       ByRef objV30AuthUserSetting As DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting _
                                                       ) As DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting

            ' Because of ByRef, a caller that passes a Nothing variable gets the new object back
            ' in it.
            If objV30AuthUserSetting Is Nothing Then objV30AuthUserSetting = New DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting

            With objV30AuthUserSetting
                ' Each field is copied across with no change or range check. objV40AuthUserSetting
                ' must not be Nothing.
                .AuthNo = objV40AuthUserSetting.AuthNo
                .UserType = objV40AuthUserSetting.UserType
                .Address = objV40AuthUserSetting.Address
                .UserName = objV40AuthUserSetting.UserName
                .OverWritePassword = objV40AuthUserSetting.OverWritePassword
                .Password = objV40AuthUserSetting.Password
                .TargetTrackType = objV40AuthUserSetting.TargetTrackType
                .TrackID = objV40AuthUserSetting.TrackID
                .TrackName = objV40AuthUserSetting.TrackName

                With .FunctionLimit
                    .IsEnablePrint = objV40AuthUserSetting.FunctionLimit.IsEnablePrint
                    .IsEnableScan = objV40AuthUserSetting.FunctionLimit.IsEnableScan
                    .IsEnablePrintSend = objV40AuthUserSetting.FunctionLimit.IsEnablePrintSend
                    .IsEnableCopy = objV40AuthUserSetting.FunctionLimit.IsEnableCopy
                    .IsEnableFaxSend = objV40AuthUserSetting.FunctionLimit.IsEnableFaxSend
                    .IsEnableBox = objV40AuthUserSetting.FunctionLimit.IsEnableBox
                End With

                'Total Print Limit
                With .TotalPrint
                    .Limit = objV40AuthUserSetting.TotalPrint.Limit
                    .IsLimitOn = objV40AuthUserSetting.TotalPrint.IsLimitOn
                End With

                'B&W Print Limit
                With .BwPrint
                    .IsLimitOn = objV40AuthUserSetting.BwPrint.IsLimitOn
                    .IsPrint = objV40AuthUserSetting.BwPrint.IsPrint
                    .Limit = objV40AuthUserSetting.BwPrint.Limit
                End With
                'Color Print Limit
                With .ColorPrint
                    .IsLimitOn = objV40AuthUserSetting.ColorPrint.IsLimitOn
                    .IsPrint = objV40AuthUserSetting.ColorPrint.IsPrint
                    .Limit = objV40AuthUserSetting.ColorPrint.Limit
                End With


                'Define Sending function forbidden
                With .ColorSend
                    .IsSend = objV40AuthUserSetting.ColorSend.IsSend
                End With

                'Personal Box Limit
                With .BoxNumberLimit
                    .IsLimitOn = objV40AuthUserSetting.BoxNumberLimit.IsLimitOn
                    .Limit = objV40AuthUserSetting.BoxNumberLimit.Limit
                    .LimitOn = objV40AuthUserSetting.BoxNumberLimit.LimitOn
                    .LimitValue = objV40AuthUserSetting.BoxNumberLimit.LimitValue
                End With
            End With

            Return objV30AuthUserSetting

        End Function

        ''' <summary>
        ''' Convert Item Class Public Function ConvertTypeCounter method of ConvertClass
        ''' </summary>
        ''' <param name="objV40UserTypeCounter">()</param>
        ''' <param name="objV30UserTypeCounter">()</param>
        ''' <returns>()</returns>
        Public Shared Function ConvertTypeCounter(ByVal objV40UserTypeCounter As DataObjectV40.Device.UserAuth.Parameter.CTypeCounter, _
                                                  ByRef objV30UserTypeCounter As DataObjectV30.Device.UserAuth.Parameter.CTypeCounter) _
                                                  As DataObjectV30.Device.UserAuth.Parameter.CTypeCounter

            ' As with the setting, the new counter is handed back through ByRef as well as
            ' returned.
            If objV30UserTypeCounter Is Nothing Then objV30UserTypeCounter = New DataObjectV30.Device.UserAuth.Parameter.CTypeCounter

            'Copy Counter Info
            With objV30UserTypeCounter
                .CounterType = objV40UserTypeCounter.CounterType
                .Count = objV40UserTypeCounter.Count
            End With

            'Return Item if user call from other Class
            Return objV30UserTypeCounter

        End Function

        ''' <summary>
        ''' Convert Item Class Public Function ConvertSizeCounter method of ConvertClass
        ''' </summary>
        ''' <param name="objV40UserSizeCounter">()</param>
        ''' <param name="objV30UserSizeCounter">()</param>
        ''' <returns>()</returns>
        Public Shared Function ConvertSizeCounter(ByVal objV40UserSizeCounter As DataObjectV40.Device.UserAuth.Parameter.CSizeCounter, _
                                                  ByRef objV30UserSizeCounter As DataObjectV30.Device.UserAuth.Parameter.CSizeCounter) _
                                                  As DataObjectV30.Device.UserAuth.Parameter.CSizeCounter

            ' As with the setting, the new counter is handed back through ByRef as well as
            ' returned.
            If objV30UserSizeCounter Is Nothing Then objV30UserSizeCounter = New DataObjectV30.Device.UserAuth.Parameter.CSizeCounter

            'Copy Counter Info
            With objV30UserSizeCounter
                .SizeCode = objV40UserSizeCounter.SizeCode
                .Count = objV40UserSizeCounter.Count
            End With

            'Return Item if user call from other Class
            Return objV30UserSizeCounter

        End Function

#End Region

    End Class
End Namespace
