' Converts user-authentication records from V30 data objects into V34 data objects. There are two
' entry points: CreateCollection builds a new V34 collection, and MoveCollection overwrites chosen
' entries of an existing one. Both send every record through ConvertItem. ConvertItem copies the
' user setting with ConvertAuthUserSetting, rebuilds each counter list through ConvertTypeCounter
' or ConvertSizeCounter, and maps the edit flag with GetEditFlag. Each converter takes an existing
' target or Nothing; given Nothing, it allocates the target, fills it and returns it.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV34.Common.CCommon

Namespace V30toV34.UserAuth
    Public Class CUser

#Region " データリストを変換するためのメソッド […V30 -> V34(CUserInfo) "

        ''' <summary>
        ''' Each source item becomes a new V34 item in source order, because Nothing is passed as
        ''' the target. A Nothing item in the source adds Nothing, since ConvertItem returns Nothing
        ''' for it. An empty source gives an empty collection.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfoCollection) As _
            DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CUserInfoCollection

            Dim destColl As New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CUserInfoCollection()
            Dim sourceData As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfo

            For Each sourceData In sourceList
                destColl.Add(ConvertItem(sourceData, Nothing))
            Next

            Return destColl

        End Function

        ''' <summary>
        ''' UserAuth情報の移送。
        ''' destPath以下のデータは移送先に存在する前提で上書き。
        ''' ただしErrorFlagがあるデータ(source,dest両方で存在)は除く。
        ''' </summary>
        ''' <param name="sourceList"></param>
        ''' <param name="destList"></param>
        ''' <param name="intStartIndex"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function MoveCollection( _
                ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfoCollection, _
                ByRef destList As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CUserInfoCollection, _
                ByVal intStartIndex As Integer) _
                As Integer

            Dim j As Integer
            ' Holds the dest indexes, from intStartIndex on, whose entries are flagged Add or
            ' Edit. It stays Nothing when none match, which is why the pairing below is guarded by
            ' intCount > 0.
            Dim findIndex() As Integer = Nothing

            Dim intCount As Integer = 0
            Dim intHitCount As Integer = 0
            Dim destData As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CUserInfo

            With destList
                ' The scan runs only when intStartIndex is at or below the last index. With 5 entries, a
                ' start of 3 scans entries 3 and 4, and a start of 4 scans entry 4 only.
                If intStartIndex <= (.Count - 1) Then
                    For j = intStartIndex To (.Count - 1)
                        Select Case destList(j).EditFlag
                            Case DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Add, DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Edit
                                ' Grows the array by one slot and keeps earlier values. Example:
                                ' if dest entries 3 and 4 are flagged Edit, findIndex ends as {3,
                                ' 4} and intCount as 2.
                                ReDim Preserve findIndex(intCount)
                                findIndex(intCount) = j
                                intCount += 1

                        End Select

                    Next

                    If intCount > 0 Then
                        ' Source items are paired in order with the collected slots: the n-th
                        ' source item flagged None, Add or Delete overwrites dest entry
                        ' findIndex(n). Source items with any other flag are skipped and use up no
                        ' slot.
                        For Each sourceData As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfo In sourceList
                            Select Case sourceData.EditFlag
                                Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.None, _
                                    DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Add, _
                                    DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Delete
                                    ' Stops once every collected slot is filled, and extra
                                    ' qualifying source items are dropped. Example: with 2 slots
                                    ' and 3 qualifying source items, the third is not converted
                                    ' and the function returns 2.
                                    If intHitCount >= intCount Then Exit For
                                    destData = destList(findIndex(intHitCount))
                                    ' ConvertItem writes into the existing dest object in place,
                                    ' so its return value is not needed here. AuthUserSetting and
                                    ' AuthCounter are replaced only when the source has them;
                                    ' otherwise the dest keeps its own.
                                    ConvertItem(sourceData, destData)
                                    intHitCount += 1
                            End Select
                        Next
                    End If

                End If
            End With

            ' Returns how many dest entries were overwritten. It is 0 when intStartIndex is past
            ' the end or no Add or Edit entry was found.
            Return intHitCount

        End Function

        ''' <summary>
        ''' データの単位での変換...V30 -> V34(CUserInfo)
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks>CUserInfo</remarks>
        Public Shared Function ConvertItem( _
            ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfo, _
            ByVal dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CUserInfo) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CUserInfo

            ' A Nothing source returns Nothing and leaves dest untouched, even when dest was
            ' supplied.
            If source Is Nothing Then Return Nothing

            If dest Is Nothing Then dest = New DataObjectV34.Device.UserAuth.CUserInfo

            With dest
                If Not source.AuthUserSetting Is Nothing Then
                    ' Nothing is passed as the target, so a newly built setting object always
                    ' replaces the one dest held.
                    .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)
                End If

                If Not source.AuthCounter Is Nothing Then
                    ' A fresh counter object and fresh lists replace the old ones. Without this,
                    ' an in-place overwrite from MoveCollection would append to the old counts.
                    ' Each source counter list must be non-Nothing.
                    .AuthCounter = New DataObjectV34.Device.UserAuth.Parameter.CAuthCounter
                    With .AuthCounter
                        .AuthNo = source.AuthCounter.AuthNo
                        .UserType = source.AuthCounter.UserType
                        Dim i As Integer = 0

                        .TotalCounterList = New DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection
                        ' For an empty source list the loop runs from 0 to -1 and adds nothing, so
                        ' the new list stays empty.
                        For i = 0 To source.AuthCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList(i), Nothing))
                        Next

                        .CopyCounterList = New DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.AuthCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList(i), Nothing))
                        Next

                        .PrintCounterList = New DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.AuthCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList(i), Nothing))
                        Next

                        .ScanFaxCounterList = New DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(i), Nothing))
                        Next

                        .TotalSizeCounterList = New DataObjectV34.Device.UserAuth.Parameter.CSizeCounterCollection
                        For i = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(i), Nothing))
                        Next

                    End With
                End If

                ' Runs after the setting was replaced above, so it writes into the new V34 setting
                ' object. That object's ReferLicence, ReferLevelSetting, ReferGroupSetting and
                ' ReferGroupList must already exist, and the same nested members must exist on the
                ' V30 side.
                If Not source.AuthUserSetting Is Nothing Then
                    ' IsEnableReferLevel設定の追加
                    With .AuthUserSetting.ReferLicence.ReferLevelSetting
                        .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                        .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                    End With

                    ' グループ番号1～20の初期値
                    With .AuthUserSetting.ReferLicence.ReferGroupSetting
                        ' Appends twenty group entries numbered "1" to "20" as strings. Only
                        ' ReferGroupNo is set on each entry; nothing is taken from the source for
                        ' these groups.
                        For intNo As Integer = 1 To 20
                            Dim objReferGroup As New DataObjectV34.Device.UserAuth.Parameter.CUserReferLicenceGroup
                            objReferGroup.ReferGroupNo = intNo.ToString
                            .ReferGroupList.Add(objReferGroup)
                        Next
                    End With
                End If

                ' The V30 edit flag is mapped to the V34 enum by GetEditFlag, so MoveCollection
                ' can pass the source's flag onto the entry it overwrites.
                .EditFlag = GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear

            End With

            Return dest

        End Function

        ''' <summary>
        ''' Copies the V30 user setting field by field, including the password fields as they stand.
        ''' The target is ByRef, so a caller passing a variable holding Nothing gets the allocated
        ''' object back in that variable as well as in the return value. The source must be
        ''' non-Nothing, along with each nested group it reads from.
        ''' </summary>
        Public Shared Function ConvertAuthUserSetting(ByVal objV30AuthUserSetting As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting, ByRef objV34AuthUserSetting As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CAuthUserSetting) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CAuthUserSetting
            If objV34AuthUserSetting Is Nothing Then objV34AuthUserSetting = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CAuthUserSetting
            With objV34AuthUserSetting
                .AuthNo = objV30AuthUserSetting.AuthNo
                .UserType = objV30AuthUserSetting.UserType
                .Address = objV30AuthUserSetting.Address
                .UserName = objV30AuthUserSetting.UserName
                .OverWritePassword = objV30AuthUserSetting.OverWritePassword
                .Password = objV30AuthUserSetting.Password
                .TargetTrackType = objV30AuthUserSetting.TargetTrackType
                .TrackID = objV30AuthUserSetting.TrackID
                .TrackName = objV30AuthUserSetting.TrackName
                ' Nested groups are written into members the target already holds rather than
                ' replaced, so each of them must exist on the V34 object.
                With .FunctionLimit
                    .IsEnablePrint = objV30AuthUserSetting.FunctionLimit.IsEnablePrint
                    .IsEnableScan = objV30AuthUserSetting.FunctionLimit.IsEnableScan
                    .IsEnablePrintSend = objV30AuthUserSetting.FunctionLimit.IsEnablePrintSend
                    .IsEnableCopy = objV30AuthUserSetting.FunctionLimit.IsEnableCopy
                    .IsEnableFaxSend = objV30AuthUserSetting.FunctionLimit.IsEnableFaxSend
                    .IsEnableBox = objV30AuthUserSetting.FunctionLimit.IsEnableBox
                End With
                With .TotalPrint
                    .Limit = objV30AuthUserSetting.TotalPrint.Limit
                    .IsLimitOn = objV30AuthUserSetting.TotalPrint.IsLimitOn
                End With
                With .BwPrint
                    .IsLimitOn = objV30AuthUserSetting.BwPrint.IsLimitOn
                    .IsPrint = objV30AuthUserSetting.BwPrint.IsPrint
                    .Limit = objV30AuthUserSetting.BwPrint.Limit
                End With
                With .ColorPrint
                    .IsLimitOn = objV30AuthUserSetting.ColorPrint.IsLimitOn
                    .IsPrint = objV30AuthUserSetting.ColorPrint.IsPrint
                    .Limit = objV30AuthUserSetting.ColorPrint.Limit
                End With
                With .ColorSend
                    .IsSend = objV30AuthUserSetting.ColorSend.IsSend
                End With
                ' BoxNumberLimit carries two pairs, IsLimitOn/Limit and LimitOn/LimitValue. Each
                ' is copied on its own, with no check that the two agree.
                With .BoxNumberLimit
                    .IsLimitOn = objV30AuthUserSetting.BoxNumberLimit.IsLimitOn
                    .Limit = objV30AuthUserSetting.BoxNumberLimit.Limit
                    .LimitOn = objV30AuthUserSetting.BoxNumberLimit.LimitOn
                    .LimitValue = objV30AuthUserSetting.BoxNumberLimit.LimitValue
                End With
            End With
            Return objV34AuthUserSetting
        End Function
        ''' <summary>
        ''' Copies CounterType and Count into the target, allocating it when Nothing is passed. The
        ''' ByRef parameter hands the new object back through the caller's variable too. The source
        ''' counter must be non-Nothing.
        ''' </summary>
        Public Shared Function ConvertTypeCounter(ByVal objV30UserTypeCounter As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter, ByRef objV34UserTypeCounter As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounter) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounter
            If objV34UserTypeCounter Is Nothing Then objV34UserTypeCounter = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounter
            With objV34UserTypeCounter
                .CounterType = objV30UserTypeCounter.CounterType
                .Count = objV30UserTypeCounter.Count
            End With
            Return objV34UserTypeCounter
        End Function
        ''' <summary>
        ''' Same pattern as ConvertTypeCounter, copying SizeCode and Count. ConvertItem always
        ''' passes Nothing, so each size counter becomes a new V34 object.
        ''' </summary>
        Public Shared Function ConvertSizeCounter(ByVal objV30UserSizeCounter As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter, ByRef objV34UserSizeCounter As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CSizeCounter) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CSizeCounter
            If objV34UserSizeCounter Is Nothing Then objV34UserSizeCounter = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CSizeCounter
            With objV34UserSizeCounter
                .SizeCode = objV30UserSizeCounter.SizeCode
                .Count = objV30UserSizeCounter.Count
            End With
            Return objV34UserSizeCounter
        End Function

#End Region


    End Class
End Namespace
