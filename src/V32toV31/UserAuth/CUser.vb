' Converts user authentication records from the V3.2 data objects into the V3.1 ones.
' CreateCollection builds a new V3.1 collection with one converted item per source item.
' MoveCollection instead writes source items over existing destination entries that are flagged
' deleted or modified. Both go through ConvertItem, which builds the settings with
' ConvertAuthUserSetting, rebuilds the counters with ConvertTypeCounter and ConvertSizeCounter,
' and maps the edit flag through a shared helper. Each converter takes an optional destination: it
' fills that object in place, or creates a new one when the destination is Nothing.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic

Imports DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth
Imports DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine
Imports V32UserAuth = DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth
Imports V32Parameter = DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter
Imports V32Common = DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common

Namespace V32toV31.UserAuth

    ''' <summary>
    ''' Holds no state, since every member is Shared, so calls can be made in any order.
    ''' </summary>
    Public Class CUser

#Region "Method"
        ''' <summary>
        ''' Creates the collection.
        ''' </summary>
        ''' <param name="sourceList">The source list.</param>
        ''' <returns>V3.1</returns>
        Public Shared Function CreateCollection(ByVal sourceList As V32UserAuth.CUserInfoCollection) As CUserInfoCollection

            Dim destList As CUserInfoCollection

            destList = New CUserInfoCollection

            '項目をコピー

            For Each item As V32UserAuth.CUserInfo In sourceList
                ' Passing Nothing makes ConvertItem allocate a fresh V3.1 item. A Nothing source
                ' item comes back as Nothing and is added as such, so the output always has the
                ' same count and order as the source.
                destList.Add(ConvertItem(item, Nothing))
            Next

            Return destList

        End Function

        ''' <summary>
        ''' Moves the collection.
        ''' </summary>
        ''' <param name="sourceList">The source list.</param>
        ''' <param name="destList">The dest list.</param>
        ''' <param name="intStartIndex">Start index of the int.</param>
        ''' <returns>V3.1</returns>
        Public Shared Function MoveCollection(ByVal sourceList As V32UserAuth.CUserInfoCollection, ByRef destList As CUserInfoCollection, ByVal intStartIndex As Integer) As Integer

            ' intIndex counts how many destination slots were collected into arrIndex. ix counts
            ' how many source items have been written into those slots.
            Dim intIndex As Integer

            Dim ix As Integer

            Dim arrIndex() As Integer = Nothing

            Dim destListCnt As Integer

            intIndex = 0
            ix = 0
            With destList
                ' Work is done only when intStartIndex is at most Count - 1; past the last
                ' index, nothing is written and 0 is returned.
                If intStartIndex <= .Count - 1 Then
                    ' Collects the indices, from intStartIndex to the end, of entries whose flag
                    ' is DELETED or MODIFIED. Those two empty Case branches fall out of the Select
                    ' and record the index, while any other flag skips to the next entry.
                    For i As Integer = intStartIndex To .Count - 1
                        Select Case .Item(i).EditFlag
                            Case EEditFlag.DELETED
                            Case EEditFlag.MODIFIED
                            Case Else
                                Continue For
                        End Select
                        ' The array grows by one element per hit, so arrIndex holds exactly
                        ' intIndex valid entries.
                        ReDim Preserve arrIndex(intIndex)
                        arrIndex(intIndex) = i
                        intIndex = intIndex + 1
                    Next
                    If intIndex > 0 Then
                        ' Source items flagged DELETED, MODIFIED or REPLACED fill the collected
                        ' slots in order, and other source items are skipped. For example, say
                        ' destList has 5 entries, intStartIndex is 1, and only entries 1 and 3 are
                        ' DELETED or MODIFIED. Then arrIndex is {1, 3}. Three REPLACED source
                        ' items fill dest(1) and dest(3), and the third item hits the limit check,
                        ' so the method returns 2.
                        For Each item As V32UserAuth.CUserInfo In sourceList
                            Select Case item.EditFlag
                                Case V32Common.CEnumDefine.EEditFlag.DELETED, V32Common.CEnumDefine.EEditFlag.MODIFIED, V32Common.CEnumDefine.EEditFlag.REPLACED
                                    If ix >= intIndex Then Exit For
                                    ' The return value is not needed because ConvertItem updates
                                    ' the passed destination object itself. However, it replaces
                                    ' that object's AuthUserSetting, and its AuthCounter when the
                                    ' source has one.
                                    ConvertItem(item, .Item(arrIndex(ix)))
                                    ix = ix + 1
                            End Select
                        Next
                    End If
                End If
            End With
            ' The result is the number of source items written, not an index. It is 0 when the
            ' start index is past the end or when no slot qualified.
            destListCnt = ix

            Return destListCnt

        End Function

        ''' <summary>
        ''' Converts the item.
        ''' </summary>
        ''' <param name="source">The source.</param>
        ''' <param name="dest">The dest.</param>
        ''' <returns>V3.1</returns>
        Public Shared Function ConvertItem(ByVal source As V32UserAuth.CUserInfo, ByVal dest As CUserInfo) As CUserInfo

            Dim destINFO As CUserInfo

            ' A Nothing source returns Nothing and leaves any supplied dest unchanged.
            If source Is Nothing Then
                Return Nothing
            End If

            ' A supplied dest is modified in place and is also the object returned.
            If dest Is Nothing Then
                dest = New CUserInfo
            End If
            destINFO = dest

            With destINFO
                ' Always builds a new settings object, because Nothing is passed as the target.
                ' Any settings already on dest are replaced. source.AuthUserSetting must not be
                ' Nothing, since the converter reads its members directly.
                .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)

                'AuthUserCounter
                If source.AuthCounter IsNot Nothing Then
                    ' The counter is replaced wholesale only when the source has one. Otherwise
                    ' dest keeps whatever AuthCounter it already had. Each source counter list
                    ' must be non-null because its Count is read.
                    .AuthCounter = New CAuthCounter
                    Dim authCnt As CAuthCounter
                    authCnt = .AuthCounter
                    With authCnt
                        .AuthNo = source.AuthCounter.AuthNo
                        .UserType = source.AuthCounter.UserType
                        Dim i As Integer
                        Dim cnter As CTypeCounter
                        Dim sizeCnter As CSizeCounter

                        i = 0
                        ' Each list is rebuilt from scratch in source order, so converted counters
                        ' are never appended onto old ones.
                        .TotalCounterList = New CTypeCounterCollection
                        For ix As Integer = 0 To source.AuthCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList(ix), Nothing))
                        Next
                        .CopyCounterList = New CTypeCounterCollection
                        For ix As Integer = 0 To source.AuthCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList(ix), Nothing))
                        Next
                        .PrintCounterList = New CTypeCounterCollection
                        For ix As Integer = 0 To source.AuthCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList(ix), Nothing))
                        Next
                        .ScanFaxCounterList = New CTypeCounterCollection
                        For ix As Integer = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(ix), Nothing))
                        Next
                        .TotalSizeCounterList = New CSizeCounterCollection
                        For ix As Integer = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(ix), Nothing))
                        Next
                    End With

                    'AuthUserSetting
                    With .AuthUserSetting.ReferLicence.ReferLevelSetting
                        ' The refer-level values are copied only inside the counter branch, so
                        ' they are carried over only when the source also has an AuthCounter.
                        .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                        .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                    End With
                    With .AuthUserSetting.ReferLicence.ReferGroupSetting
                        Dim referGroupNo As Integer
                        Dim referGroupCfg As CUserReferLicenceGroup

                        ' Appends twenty groups numbered "1" through "20" as strings, with only
                        ' the number set, to the settings object created above. No group data is
                        ' taken from the source.
                        For referGroupNo = 1 To 20          '1～20

                            referGroupCfg = New CUserReferLicenceGroup
                            referGroupCfg.ReferGroupNo = referGroupNo.ToString
                            .ReferGroupList.Add(referGroupCfg)

                        Next
                    End With
                End If

                ' Converts the V3.2 edit flag to its V3.1 value through the shared common helper.
                ' This happens whether or not a counter was present.
                .EditFlag = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V32toV31.Common.CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear

            End With

            Return destINFO

        End Function

        ''' <summary>
        ''' Converts the authentication user setting.
        ''' </summary>
        ''' <param name="objV32AuthUserSetting">The obj V32 authentication user setting.</param>
        ''' <param name="objV31AuthUserSetting">The obj V31 authentication user setting.</param>
        ''' <returns>V3.1</returns>
        Public Shared Function ConvertAuthUserSetting(ByVal objV32AuthUserSetting As V32Parameter.CAuthUserSetting, ByRef objV31AuthUserSetting As CAuthUserSetting) As CAuthUserSetting

            '30.01.07
            If objV31AuthUserSetting Is Nothing Then
                ' Because the parameter is ByRef, a newly created object is also handed back
                ' through the caller's variable, not only through the return value.
                objV31AuthUserSetting = New CAuthUserSetting
            End If

            With objV31AuthUserSetting
                ' Scalar fields are copied one to one. The V3.2 object must not be Nothing, since
                ' it is read without a check.
                .AuthNo = objV32AuthUserSetting.AuthNo
                .UserType = objV32AuthUserSetting.UserType
                .Address = objV32AuthUserSetting.Address
                .UserName = objV32AuthUserSetting.UserName
                .OverWritePassword = objV32AuthUserSetting.OverWritePassword
                .Password = objV32AuthUserSetting.Password          '2011/12/05 追加
                .TargetTrackType = objV32AuthUserSetting.TargetTrackType
                .TrackID = objV32AuthUserSetting.TrackID
                .TrackName = objV32AuthUserSetting.TrackName

                '機能制限


                With .FunctionLimit
                    ' The nested limit groups are written field by field into the objects already
                    ' held by the destination rather than being replaced. Any group left unmapped
                    ' here keeps its existing values.
                    .IsEnablePrint = objV32AuthUserSetting.FunctionLimit.IsEnablePrint
                    .IsEnableScan = objV32AuthUserSetting.FunctionLimit.IsEnableScan
                    .IsEnablePrintSend = objV32AuthUserSetting.FunctionLimit.IsEnablePrintSend
                    .IsEnableCopy = objV32AuthUserSetting.FunctionLimit.IsEnableCopy
                    .IsEnableFaxSend = objV32AuthUserSetting.FunctionLimit.IsEnableFaxSend
                    .IsEnableBox = objV32AuthUserSetting.FunctionLimit.IsEnableBox
                End With


                '累計台数制限
                With .TotalPrint
                    .Limit = objV32AuthUserSetting.TotalPrint.Limit
                    .IsLimitOn = objV32AuthUserSetting.TotalPrint.IsLimitOn
                End With


                'モノクロ出力枚数制限
                With .BwPrint
                    .IsLimitOn = objV32AuthUserSetting.BwPrint.IsLimitOn
                    .IsPrint = objV32AuthUserSetting.BwPrint.IsPrint
                    .Limit = objV32AuthUserSetting.BwPrint.Limit
                End With

                'カラー出力枚数制限
                With .ColorPrint
                    .IsLimitOn = objV32AuthUserSetting.ColorPrint.IsLimitOn
                    .IsPrint = objV32AuthUserSetting.ColorPrint.IsPrint
                    .Limit = objV32AuthUserSetting.ColorPrint.Limit
                End With

                'カラー送信制限
                With .ColorSend
                    .IsSend = objV32AuthUserSetting.ColorSend.IsSend
                End With

                '保存ボックス数制限
                With .BoxNumberLimit
                    .IsLimitOn = objV32AuthUserSetting.BoxNumberLimit.IsLimitOn
                    .Limit = objV32AuthUserSetting.BoxNumberLimit.Limit
                    ' Both the IsLimitOn/Limit pair and the LimitOn/LimitValue pair are copied, so
                    ' the two representations carry over unchanged.
                    .LimitOn = objV32AuthUserSetting.BoxNumberLimit.LimitOn
                    .LimitValue = objV32AuthUserSetting.BoxNumberLimit.LimitValue
                End With

                '－－－－載せ変え終了－－－－
            End With

            Return objV31AuthUserSetting

        End Function

        ''' <summary>
        ''' Converts the type counter.
        ''' </summary>
        ''' <param name="objV32UserTypeCounter">The obj V32 user type counter.</param>
        ''' <param name="objV31UserTypeCounter">The obj V31 user type counter.</param>
        ''' <returns>V3.1</returns>
        Public Shared Function ConvertTypeCounter(ByVal objV32UserTypeCounter As V32Parameter.CTypeCounter, _
                                                  ByRef objV31UserTypeCounter As CTypeCounter) As CTypeCounter

            '30.01.06
            If objV31UserTypeCounter Is Nothing Then
                ' Allocates only when no target is given. A given target is overwritten in place
                ' and also returned.
                objV31UserTypeCounter = New CTypeCounter
            End If
            With objV31UserTypeCounter
                ' Only the type and the count are mapped, and the V3.2 counter must not be
                ' Nothing.
                .CounterType = objV32UserTypeCounter.CounterType
                .Count = objV32UserTypeCounter.Count
            End With

            Return objV31UserTypeCounter

        End Function

        ''' <summary>
        ''' Converts the size counter.
        ''' </summary>
        ''' <param name="objV32UserSizeCounter">The obj V32 user size counter.</param>
        ''' <param name="objV31UserSizeCounter">The obj V31 user size counter.</param>
        ''' <returns>V3.1</returns>
        Public Shared Function ConvertSizeCounter(ByVal objV32UserSizeCounter As V32Parameter.CSizeCounter, _
                                                  ByRef objV31UserSizeCounter As CSizeCounter) As CSizeCounter

            '30.01.09
            If objV31UserSizeCounter Is Nothing Then
                ' Works like ConvertTypeCounter: it reuses the given target or creates one, and
                ' the same instance is returned.
                objV31UserSizeCounter = New CSizeCounter
            End If
            With objV31UserSizeCounter
                ' Copies the size code and the count directly, with no range check on either
                ' value.
                .SizeCode = objV32UserSizeCounter.SizeCode
                .Count = objV32UserSizeCounter.Count
            End With

            Return objV31UserSizeCounter

        End Function

#End Region

    End Class

End Namespace
