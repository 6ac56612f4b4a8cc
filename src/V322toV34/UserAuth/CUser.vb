' Converts device user-authentication data from the V322 object model to the V34 one. ConvertItem
' does the core work: it builds or refills one V34 user from a V322 user. It passes the settings
' to ConvertAuthUserSetting and each counter entry to ConvertTypeCounter or ConvertSizeCounter.
' CreateCollection converts a whole list into a fresh collection, while MoveCollection writes
' converted users over existing V34 entries flagged for creation or deletion. All members are
' shared and keep no state between calls.
Namespace V322toV34.UserAuth
    Public Class CUser
        ''' <summary>
        ''' Source order is kept one for one. A Nothing entry in sourceList yields a Nothing entry
        ''' in the result, because ConvertItem returns Nothing for it. An empty source gives an
        ''' empty collection.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As DataObjectV322.Device.UserAuth.CUserInfoCollection) As DataObjectV34.Device.UserAuth.CUserInfoCollection
            Dim destCollection As New DataObjectV34.Device.UserAuth.CUserInfoCollection
            For Each item As DataObjectV322.Device.UserAuth.CUserInfo In sourceList
                destCollection.Add(ConvertItem(item, Nothing))
            Next
            Return destCollection
        End Function
        ''' <summary>
        ''' Returns how many destination entries were overwritten. It returns 0 when intStartIndex
        ''' is past the end of destList or when no entry from there on is flagged eCREATE or
        ''' eDELETE. Example: the destination flags at indices 2, 3, 4 are CREATE, MODIFY, DELETE
        ''' and intStartIndex is 2, so indices 2 and 4 are saved. Source flags MODIFY, CREATE,
        ''' DELETE then overwrite index 2, overwrite index 4, and stop, so the result is 2. destList
        ''' keeps its object; only its items change.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As DataObjectV322.Device.UserAuth.CUserInfoCollection, ByRef destList As DataObjectV34.Device.UserAuth.CUserInfoCollection, ByVal intStartIndex As Integer) As Integer
            Dim i As Integer, j As Integer = 0
            ' Despite its name, this array holds the destination indices of the flagged entries,
            ' grown one slot at a time, and intLoop counts them.
            Dim editFlag() As Integer
            Dim intLoop As Integer = 0

            With destList
                'destListからの追加対象リストのインデックスを保存
                If intStartIndex <= .Count - 1 Then
                    For i = intStartIndex To .Count - 1
                        If .Item(i).EditFlag = DataObjectV34.Device.Common.CEnumDefine.EEditFlag.eCREATE OrElse _
                                .Item(i).EditFlag = DataObjectV34.Device.Common.CEnumDefine.EEditFlag.eDELETE Then
                            ReDim Preserve editFlag(intLoop)
                            editFlag(intLoop) = i
                            intLoop += 1
                        End If
                    Next
                    If intLoop > 0 Then
                        'sourceListの内容をdestListへ移動する
                        For Each item As DataObjectV322.Device.UserAuth.CUserInfo In sourceList
                            ' Source flags use the V322 enum while the scanned destination flags
                            ' use V34. A destination slot holding eDELETE can therefore be
                            ' overwritten by a source item marked eCREATE or eMODIFY.
                            Select Case item.EditFlag
                                Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.eCREATE, DataObjectV322.Device.Common.CEnumDefine.EEditFlag.eMODIFY, DataObjectV322.Device.Common.CEnumDefine.EEditFlag.eDELETE
                                    ' Each flagged source item fills the next saved slot in place,
                                    ' so the return value is not needed. A source item with any
                                    ' other flag uses no slot. Flagged source items beyond the
                                    ' saved slots are not written.
                                    If j >= intLoop Then Exit For
                                    ' ConvertItem sets the entry's EditFlag from the source item,
                                    ' so the saved slot's old flag is lost. Settings and counters
                                    ' are replaced only where the source item has them.
                                    ConvertItem(item, .Item(editFlag(j)))
                                    j += 1
                            End Select
                        Next
                    End If
                End If
            End With

            'データを移動した数を返す
            Return j

        End Function
        ''' <summary>
        ''' Fills dest in place when it is given, otherwise a new object. A Nothing source returns
        ''' Nothing and leaves dest untouched. AuthUserSetting and AuthCounter are replaced with new
        ''' objects, not merged. Each is left as it was in dest when the source's value is Nothing.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DataObjectV322.Device.UserAuth.CUserInfo, ByVal dest As DataObjectV34.Device.UserAuth.CUserInfo) As DataObjectV34.Device.UserAuth.CUserInfo
            If source Is Nothing Then Return Nothing
            If dest Is Nothing Then dest = New DataObjectV34.Device.UserAuth.CUserInfo
            With dest
                ' Passing Nothing makes ConvertAuthUserSetting build a new setting, so any setting
                ' already on dest is discarded.
                If Not source.AuthUserSetting Is Nothing Then .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)
                If Not source.AuthCounter Is Nothing Then
                    .AuthCounter = New DataObjectV34.Device.UserAuth.Parameter.CAuthCounter
                    With .AuthCounter
                        .AuthNo = source.AuthCounter.AuthNo
                        .UserType = source.AuthCounter.UserType
                        Dim i As Integer = 0
                        ' Each counter list is rebuilt in source order from a new empty
                        ' collection, so an empty source list gives an empty list.
                        .TotalCounterList = New DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection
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
                If Not source.AuthUserSetting Is Nothing Then
                    ' Like the guarded steps above, these reads run only when source.AuthUserSetting
                    ' is set.
                    With .AuthUserSetting.ReferLicence.ReferLevelSetting
                        ' Writes into the setting object just created by ConvertAuthUserSetting,
                        ' which does not copy ReferLicence itself.
                        .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                        .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                    End With
                    With .AuthUserSetting.ReferLicence.ReferGroupSetting
                        Dim i As Integer
                        Dim referGroup As DataObjectV34.Device.UserAuth.Parameter.CUserReferLicenceGroup
                        ' Groups are not copied from the source. Twenty groups numbered "1" to
                        ' "20" as strings are appended, each otherwise at its constructor
                        ' defaults. The list belongs to the setting created just above, so
                        ' converting into the same dest again does not pile up groups.
                        For i = 1 To 20
                            referGroup = New DataObjectV34.Device.UserAuth.Parameter.CUserReferLicenceGroup
                            referGroup.ReferGroupNo = i.ToString
                            .ReferGroupList.Add(referGroup)
                        Next
                    End With
                End If
                ' The flag is mapped through CCommon.GetEditFlag rather than assigned, because the
                ' V322 and V34 flags are separate enum types.
                .EditFlag = DataConvertV401.UnityToUnity.V322toV34.Common.CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear
            End With
            Return dest
        End Function
        ''' <summary>
        ''' dest is ByRef, so when it is Nothing the new object is also stored in the caller's
        ''' variable. Scalar fields are copied directly. Nested groups are written into the
        ''' sub-objects dest already holds, not replaced. source must not be Nothing, and
        ''' ConvertItem calls this only when the source setting is set.
        ''' </summary>
        Public Shared Function ConvertAuthUserSetting(ByVal source As DataObjectV322.Device.UserAuth.Parameter.CAuthUserSetting, ByRef dest As DataObjectV34.Device.UserAuth.Parameter.CAuthUserSetting) As DataObjectV34.Device.UserAuth.Parameter.CAuthUserSetting
            If dest Is Nothing Then dest = New DataObjectV34.Device.UserAuth.Parameter.CAuthUserSetting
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
                With .BoxNumberLimit
                    .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                    .Limit = source.BoxNumberLimit.Limit
                    ' Both the IsLimitOn/Limit pair and the LimitOn/LimitValue pair are copied as
                    ' they stand, with no mapping between them.
                    .LimitOn = source.BoxNumberLimit.LimitOn
                    .LimitValue = source.BoxNumberLimit.LimitValue
                End With
            End With
            Return dest
        End Function
        ''' <summary>
        ''' Copies the counter type and count. A passed dest is reused, and a new object is made
        ''' only when dest is Nothing; it is written back to the caller because dest is ByRef.
        ''' </summary>
        Public Shared Function ConvertTypeCounter(ByVal source As DataObjectV322.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As DataObjectV34.Device.UserAuth.Parameter.CTypeCounter) As DataObjectV34.Device.UserAuth.Parameter.CTypeCounter
            If dest Is Nothing Then dest = New DataObjectV34.Device.UserAuth.Parameter.CTypeCounter
            With dest
                .CounterType = source.CounterType
                .Count = source.Count
            End With
            Return dest
        End Function
        ''' <summary>
        ''' Same pattern for size counters: the size code and count are copied onto dest, or onto a
        ''' new object when dest is Nothing.
        ''' </summary>
        Public Shared Function ConvertSizeCounter(ByVal source As DataObjectV322.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As DataObjectV34.Device.UserAuth.Parameter.CSizeCounter) As DataObjectV34.Device.UserAuth.Parameter.CSizeCounter
            If dest Is Nothing Then dest = New DataObjectV34.Device.UserAuth.Parameter.CSizeCounter
            With dest
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With
            Return dest
        End Function
    End Class
End Namespace
