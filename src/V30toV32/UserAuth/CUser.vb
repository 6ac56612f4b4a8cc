' Converts user authentication records from the V30 data objects into the V32 data objects.
' CreateCollection builds a new V32 list with one converted item per V30 item. MoveCollection
' instead writes V30 items into existing V32 items, from a start index onward, that are flagged
' Add or NoItem. Both send each item through ConvertItem, which copies the user setting through
' ConvertAuthUserSetting, rebuilds the counter lists through ConvertTypeCounter and
' ConvertSizeCounter, and maps the edit flag through CCommon.GetEditFlag. Every helper fills the
' object it is given, or creates one when given Nothing, and returns it.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common


Namespace V30toV32.UserAuth
''' <summary>
''' All members are Shared and the class declares no fields, so the methods share no state and can
''' be called in any order.
''' </summary>
Public Class CUser

#Region "V30->V32"
    ''' <summary>
    ''' create the new UserAuth collection
    ''' </summary>
    ''' <param name="sourceList">UserInfo v30 collection</param>
    ''' <returns>UserInfo v32 collection</returns>
    ''' <remarks></remarks>
    Public Shared Function CreateCollection( _
            ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfoCollection _
        ) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfoCollection

        ' A new list is built on every call, and its order follows sourceList. A Nothing item in
        ' sourceList makes ConvertItem return Nothing, and that Nothing is what gets passed to
        ' Add.
        Dim destList As New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfoCollection
        For Each sourceItem As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfo In sourceList
            destList.Add( _
                ConvertItem(sourceItem, Nothing) _
            )
        Next

        Return destList
    End Function

    ''' <summary>
    '''  move the UserAuth collection
    ''' </summary>
    ''' <param name="sourceList">UserInfo v30 collection</param>
    ''' <param name="destList">UserInfo v32 collection</param>
    ''' <returns>Successful conversion item</returns>
    ''' <remarks></remarks>

    Public Shared Function MoveCollection( _
            ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfoCollection, _
            ByRef destList As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfoCollection, ByVal intStartIndex As Integer _
        ) As Integer
        Dim res As Integer
        Dim intArrayCount As Integer
        Dim intDestCount As Integer
        ' Holds the destination indices that may be overwritten. It stays Nothing when no slot
        ' qualifies, which is why the source loop is guarded by intArrayCount > 0.
        Dim arrSkipItem As Integer() = Nothing
        Dim i As Integer
        intArrayCount = 0
        intDestCount = 0

        ' start  index
        With destList
            ' This runs only when intStartIndex is at or below the last index. For example, with 5
            ' destination items a start of 5 or more fills nothing and returns 0.
            If (intStartIndex <= (.Count - 1)) Then
                ' Example: with a start of 2 and items 2, 3 and 4 flagged Add, some other flag,
                ' and NoItem, the array becomes {2, 4} and intArrayCount becomes 2.
                For i = intStartIndex To (.Count - 1)
                    ' collect the destination items flagged as add or no item

                    Select Case .Item(i).EditFlag
                        ' The Add and NoItem branches are empty on purpose, so they fall through
                        ' to the append below, while every other flag skips the slot.
                        Case DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Add
                        Case DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.NoItem
                        Case Else
                            Continue For
                    End Select

                    ' The array grows by one element for each qualifying slot, and Preserve keeps
                    ' the indices already stored.
                    ReDim Preserve arrSkipItem(intArrayCount)
                    arrSkipItem(intArrayCount) = i
                    intArrayCount += 1
                Next

                ' convert the source list to destination list, if the destination item is in the source list
                If intArrayCount > 0 Then
                    ' Qualifying source items are paired with slots in order: the k-th qualifying
                    ' source item is written into destination index arrSkipItem(k).
                    For Each sourceItem As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfo In sourceList
                        Select Case sourceItem.EditFlag
                            ' Source items with any other flag are skipped and use up no slot.
                            Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.NoItem, _
                            DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Add, _
                            DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Delete


                                ' Stops once every collected slot is filled, so surplus qualifying
                                ' source items are not converted.
                                If intDestCount >= intArrayCount Then Exit For
                                ' The existing destination object is updated in place, so the
                                ' returned reference is not needed here.
                                ConvertItem(sourceItem, .Item(arrSkipItem(intDestCount)))
                                intDestCount = intDestCount + 1
                        End Select
                    Next
                End If
            End If
        End With

        ' The result is the smaller of the number of qualifying source items and the number of
        ' free slots. For example, 3 slots and 5 qualifying items give 3.
        res = intDestCount

        Return res
    End Function

    ''' <summary>
    ''' convert UserInfo from v30 to v32
    ''' </summary>
    ''' <param name="source">UserInfo v30 item</param>
    ''' <param name="dest">UserInfo v32 item</param>
    ''' <returns>UserInfo v32 item</returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertItem( _
        ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfo, _
        ByVal dest As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfo _
    ) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfo

        ' A Nothing source yields Nothing and leaves any given dest untouched.
        If source Is Nothing Then
            Return Nothing
        End If

        ' dest is ByVal, so a new object created here reaches the caller only through the return
        ' value.
        If dest Is Nothing Then
            dest = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfo
        End If

        With dest
            ' ConvertAuthUserSetting is passed Nothing, so a new V32 setting replaces whatever
            ' dest held. When the source has no setting, dest keeps its current one.
            If Not source.AuthUserSetting Is Nothing Then
                .AuthUserSetting = _
                    ConvertAuthUserSetting( _
                        source.AuthUserSetting, _
                        Nothing _
                    )
            End If


            '-----v30.AuthCounter
            If Not (source.AuthCounter Is Nothing) Then
                Dim index As Integer

                ' The counter object and all five lists are replaced by new ones, so existing
                ' counters on dest are dropped rather than merged.
                .AuthCounter = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CAuthCounter

                With .AuthCounter
                    .AuthNo = source.AuthCounter.AuthNo
                    .UserType = source.AuthCounter.UserType

                    ' The same index variable is reused by each of the five copy loops below.
                    index = 0
                    .TotalCounterList = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection
                    ' Each loop reads Count on its source list, so all five lists must be set
                    ' whenever AuthCounter is set. An empty list runs zero times and leaves an
                    ' empty new collection.
                    For index = 0 To source.AuthCounter.TotalCounterList.Count - 1
                        .TotalCounterList.Add( _
                            ConvertTypeCounter( _
                                source.AuthCounter.TotalCounterList(index), _
                                Nothing _
                            ) _
                        )
                    Next

                    .CopyCounterList = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection
                    For index = 0 To source.AuthCounter.CopyCounterList.Count - 1
                        .CopyCounterList.Add( _
                            ConvertTypeCounter( _
                                source.AuthCounter.CopyCounterList(index), _
                                Nothing _
                            ) _
                        )
                    Next

                    .PrintCounterList = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection
                    For index = 0 To source.AuthCounter.PrintCounterList.Count - 1
                        .PrintCounterList.Add( _
                            ConvertTypeCounter( _
                                source.AuthCounter.PrintCounterList(index), _
                                Nothing _
                            ) _
                        )
                    Next

                    .ScanFaxCounterList = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection
                    For index = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                        .ScanFaxCounterList.Add( _
                            ConvertTypeCounter( _
                                source.AuthCounter.ScanFaxCounterList(index), _
                                Nothing _
                            ) _
                        )
                    Next

                    ' Size counters go through ConvertSizeCounter, while the four lists above hold
                    ' type counters.
                    .TotalSizeCounterList = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounterCollection
                    For index = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                        .TotalSizeCounterList.Add( _
                            ConvertSizeCounter( _
                                source.AuthCounter.TotalSizeCounterList(index), _
                                Nothing _
                            ) _
                        )
                    Next
                End With
            End If

            '-----refer license setting

            If Not source.AuthUserSetting Is Nothing Then
                ' This uses the same condition as the setting copy above, so it writes into that
                ' newly created V32 setting. The code reads through ReferLicence and
                ' ReferLevelSetting on both objects, so those nested objects must already exist.
                With .AuthUserSetting.ReferLicence.ReferLevelSetting
                    .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                    .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                End With

                With .AuthUserSetting.ReferLicence.ReferGroupSetting
                    Dim referGroupItem As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CUserReferLicenceGroup
                    ' Appends 20 group entries numbered "1" through "20" as strings. No group data
                    ' is taken from the V30 item; only ReferGroupNo is set on each entry.
                    For index As Integer = 1 To 20
                        referGroupItem = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CUserReferLicenceGroup
                        referGroupItem.ReferGroupNo = index.ToString

                        ' Entries are appended to whatever ReferGroupList already contains on the
                        ' setting created above.
                        .ReferGroupList.Add(referGroupItem)
                    Next
                End With
            End If

            ' The V30 flag is mapped to the V32 enum through GetEditFlag rather than copied
            ' directly.
            .EditFlag = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common.CCommon.GetEditFlag(source.EditFlag)
            .IsExecuteCounterClear = source.IsExecuteCounterClear
        End With

        Return dest
    End Function

    ''' <summary>
    ''' convert class AuthUserSetting from V30 to V32
    ''' </summary>
    ''' <param name="objV30AuthUserSetting">AuthUserSetting V30 item</param>
    ''' <param name="objV32AuthUserSetting">AuthUserSetting V32 item</param>
    ''' <returns>AuthUserSetting V32 item</returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertAuthUserSetting( _
        ByVal objV30AuthUserSetting As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting, _
        ByRef objV32AuthUserSetting As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CAuthUserSetting _
    ) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CAuthUserSetting

        ' The parameter is ByRef, so an object created here is also written back to the caller's
        ' variable. ConvertItem passes a literal Nothing and uses only the return value.
        If objV32AuthUserSetting Is Nothing Then
            objV32AuthUserSetting = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CAuthUserSetting
        End If

        ' Scalar fields are copied directly. The nested groups below copy field by field into
        ' objects that must already exist on the V32 setting, and the V30 setting and its nested
        ' groups must not be Nothing.
        With objV32AuthUserSetting
            .AuthNo = objV30AuthUserSetting.AuthNo
            .UserType = objV30AuthUserSetting.UserType
            .Address = objV30AuthUserSetting.Address
            .UserName = objV30AuthUserSetting.UserName
            .OverWritePassword = objV30AuthUserSetting.OverWritePassword
            .Password = objV30AuthUserSetting.Password
            .TargetTrackType = objV30AuthUserSetting.TargetTrackType
            .TrackID = objV30AuthUserSetting.TrackID
            .TrackName = objV30AuthUserSetting.TrackName

            ' Six function permissions are copied one to one.
            With .FunctionLimit
                .IsEnablePrint = objV30AuthUserSetting.FunctionLimit.IsEnablePrint
                .IsEnableScan = objV30AuthUserSetting.FunctionLimit.IsEnableScan
                .IsEnablePrintSend = objV30AuthUserSetting.FunctionLimit.IsEnablePrintSend
                .IsEnableCopy = objV30AuthUserSetting.FunctionLimit.IsEnableCopy
                .IsEnableFaxSend = objV30AuthUserSetting.FunctionLimit.IsEnableFaxSend
                .IsEnableBox = objV30AuthUserSetting.FunctionLimit.IsEnableBox
            End With

            ' Only Limit and IsLimitOn are copied for total print. The black-and-white and colour
            ' groups below also carry IsPrint.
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

            ' Only IsSend is copied for colour sending.
            With .ColorSend
                .IsSend = objV30AuthUserSetting.ColorSend.IsSend
            End With

            ' Both field pairs, IsLimitOn/Limit and LimitOn/LimitValue, are copied as they are,
            ' with no reconciliation between them.
            With .BoxNumberLimit
                .IsLimitOn = objV30AuthUserSetting.BoxNumberLimit.IsLimitOn
                .Limit = objV30AuthUserSetting.BoxNumberLimit.Limit
                .LimitOn = objV30AuthUserSetting.BoxNumberLimit.LimitOn
                .LimitValue = objV30AuthUserSetting.BoxNumberLimit.LimitValue
            End With
        End With

        Return objV32AuthUserSetting
    End Function

    ''' <summary>
    ''' convert class TypeCounter from V30 to V32
    ''' </summary>
    ''' <param name="objV30UserTypeCounter">TypeCounter V30 item</param>
    ''' <param name="objV32UserTypeCounter">TypeCounter V32 item</param>
    ''' <returns>TypeCounter V32 item</returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertTypeCounter( _
        ByVal objV30UserTypeCounter As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter, _
        ByRef objV32UserTypeCounter As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter _
    ) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter

        ' This follows the same create-or-reuse pattern as the setting converter. The ByRef
        ' parameter means a created counter is also written back to the caller's variable.
        If objV32UserTypeCounter Is Nothing Then
            objV32UserTypeCounter = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter
        End If

        With objV32UserTypeCounter
            ' The counter type and count are copied unchanged, so the V30 and V32 fields must hold
            ' compatible values.
            .CounterType = objV30UserTypeCounter.CounterType
            .Count = objV30UserTypeCounter.Count
        End With

        Return objV32UserTypeCounter
    End Function

    ''' <summary>
    ''' convert class SizeCounter from V30 to V32
    ''' </summary>
    ''' <param name="objV30UserSizeCounter">SizeCounter V30 item</param>
    ''' <param name="objV32UserSizeCounter">SizeCounter V32 item</param>
    ''' <returns>SizeCounter V32 item</returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertSizeCounter( _
        ByVal objV30UserSizeCounter As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter, _
        ByRef objV32UserSizeCounter As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter _
    ) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter

        ' This follows the same create-or-reuse pattern. ConvertItem always passes Nothing, so a
        ' new object is created for each size counter.
        If objV32UserSizeCounter Is Nothing Then
            objV32UserSizeCounter = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter
        End If

        With objV32UserSizeCounter
            ' The size code and count are copied unchanged.
            .SizeCode = objV30UserSizeCounter.SizeCode
            .Count = objV30UserSizeCounter.Count
        End With

        Return objV32UserSizeCounter
    End Function

#End Region

End Class
End Namespace
