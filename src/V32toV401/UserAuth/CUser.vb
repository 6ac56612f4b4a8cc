' Converts v3.2 user authentication records into v4.01 data objects. CreateCollection builds a new
' target collection by passing each source entry to ConvertItem with no existing target.
' MoveCollection instead overwrites existing target entries flagged Change or Notice, from a given
' index onward. ConvertItem copies the setting, auth data and counters, using
' ConvertAuthUserSetting, ConvertTypeCounter and ConvertSizeCounter, and maps the edit flag
' through CCommon.GetEditFlag. Each helper allocates a target when handed Nothing and returns the
' filled object.
Namespace V32toV401.UserAuth
    Public Class CUser
        ''' <summary>変換元データから変換先データのコレクションを生成します。</summary>
        Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfoCollection) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfoCollection
            ' Each call returns a new collection whose entries follow source order; a Nothing
            ' source entry gives a Nothing result from ConvertItem, and that result is passed to
            ' Add unchanged.
            Dim destList As New DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfoCollection
            For Each source As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfo In sourceList
                ' Passing Nothing as the target makes ConvertItem allocate a fresh CUserInfo for
                ' every entry.
                destList.Add(ConvertItem(source, Nothing))
            Next

            Return destList
        End Function

        ''' <summary>変換先データの指定されたインデックス以降の変更要素に、変換元データの変更要素を上書きコピーします。</summary>
        Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfoCollection, _
                                              ByRef destList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfoCollection, _
                                              ByVal intStartIndex As Integer) As Integer
            ' Holds, in ascending order, the target indices whose flag is Change or Notice; these
            ' are the only slots that may be overwritten.
            Dim indexList() As Integer = Nothing
            Dim indexListCount As Integer = 0
            ' Counts the slots written so far; it is both the cursor into indexList and the return
            ' value.
            Dim index As Integer = 0
            With destList
                ' Nothing is copied unless intStartIndex is at or below the last index. With 5 target
                ' entries, start index 3 scans indices 3 and 4, while start index 4 scans
                ' index 4 only. An empty target also copies nothing.
                If intStartIndex <= (.Count - 1) Then
                    For i As Integer = intStartIndex To (.Count - 1)
                        Select Case .Item(i).EditFlag
                            Case DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Change, DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Notice
                                ' ReDim Preserve to upper bound indexListCount adds exactly one
                                ' slot and keeps the indices already collected.
                                ReDim Preserve indexList(indexListCount)
                                indexList(indexListCount) = i
                                indexListCount += 1
                        End Select
                    Next

                    If indexListCount > 0 Then
                        ' Source entries are matched to target slots by position, not by key.
                        ' Flagged source entries beyond the collected slots are not written.
                        For Each source As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfo In sourceList
                            ' Only source entries flagged Add, Change or Delete use up a slot;
                            ' entries with any other flag are skipped. For example, with target
                            ' slots {2, 4} and source flags {other, Change, Add}, the second
                            ' source entry goes to target 2, the third to target 4, and 2 is
                            ' returned.
                            Select Case source.EditFlag
                                Case DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Add, DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Change, _
                                     DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Delete
                                    ' Once every collected slot is filled, the remaining flagged
                                    ' source entries are ignored.
                                    If index >= indexListCount Then Exit For
                                    ' The existing target object is filled in place, so the
                                    ' returned reference is the same object and is not needed.
                                    ConvertItem(source, .Item(indexList(index)))
                                    index += 1
                            End Select
                        Next
                    End If
                End If
            End With

            ' Returns the number of target entries overwritten, from 0 up to the number of Change
            ' or Notice slots found.
            Return index
        End Function

        ''' <summary>変換元データの1項目から変換先データの1項目に変換します。</summary>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfo, ByVal dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfo) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfo
            ' A Nothing source returns Nothing and leaves any given target untouched.
            If source Is Nothing Then
                Return Nothing
            End If

            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfo
            End If
            With dest
                ' The target's setting is replaced by a newly built object rather than updated in
                ' place; when the source has no setting, the target keeps the one it already had.
                If source.AuthUserSetting IsNot Nothing Then
                    .AuthUserSetting = _
                            ConvertAuthUserSetting(source.AuthUserSetting, _
                                                   Nothing)
                End If

                If source.UserAuthData IsNot Nothing Then
                    ' Auth data is written into the object the target already holds, not into a
                    ' new one.
                    With .UserAuthData
                        ' For "BiometricAuth" records the target's auth data is left as it was,
                        ' and the card auth data copy below is skipped too.
                        If source.UserAuthData.DeviceAuthMethod <> "BiometricAuth" Then
                            .DeviceAuthMethod = source.UserAuthData.DeviceAuthMethod
                            .AuthNo = source.UserAuthData.AuthNo
                            .AuthDataSize = source.UserAuthData.AuthDataSize
                            .AuthData = source.UserAuthData.AuthData
                            .CardType = source.UserAuthData.CardType

                            ' Names dest explicitly because the enclosing With refers to
                            ' UserAuthData; this writes onto the setting object created just
                            ' above.
                            If source.AuthUserSetting IsNot Nothing Then dest.AuthUserSetting.CardAuthData = source.AuthUserSetting.CardAuthData
                        End If
                    End With
                End If

                If source.AuthCounter IsNot Nothing Then
                    ' A new counter object replaces the old one, so all five counter lists are
                    ' rebuilt from scratch and earlier target counters are dropped.
                    .AuthCounter = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CAuthCounter
                    With .AuthCounter
                        .AuthNo = source.AuthCounter.AuthNo
                        .UserType = source.AuthCounter.UserType

                        ' One index is shared by the five copy loops and is reset to 0 before each
                        ' of them.
                        Dim index As Integer = 0

                        .TotalCounterList = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection
                        index = 0
                        ' For an empty source list, Count - 1 is -1, so the loop body never runs;
                        ' for 3 counters it copies indices 0, 1 and 2.
                        Do While index <= (source.AuthCounter.TotalCounterList.Count - 1)
                            .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList(index), Nothing)) : index += 1
                        Loop

                        .CopyCounterList = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection
                        index = 0
                        Do While index <= (source.AuthCounter.CopyCounterList.Count - 1)
                            .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList(index), Nothing)) : index += 1
                        Loop

                        .PrintCounterList = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection
                        index = 0
                        Do While index <= (source.AuthCounter.PrintCounterList.Count - 1)
                            .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList(index), Nothing)) : index += 1
                        Loop

                        .ScanFaxCounterList = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounterCollection
                        index = 0
                        Do While index <= (source.AuthCounter.ScanFaxCounterList.Count - 1)
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(index), Nothing)) : index += 1
                        Loop

                        ' Size counters go through ConvertSizeCounter, while the four lists above
                        ' use ConvertTypeCounter.
                        .TotalSizeCounterList = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounterCollection
                        index = 0
                        Do While index <= (source.AuthCounter.TotalSizeCounterList.Count - 1)
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(index), Nothing)) : index += 1
                        Loop
                    End With
                End If

                If source.AuthUserSetting IsNot Nothing Then
                    With .AuthUserSetting.ReferLicence.ReferLevelSetting
                        .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                        .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                    End With

                    With .AuthUserSetting.ReferLicence.ReferGroupSetting
                        Dim user As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CUserReferLicenceGroup
                        ' Appends twenty group entries numbered "1" to "20" as strings; the
                        ' source's group settings are not read here.
                        For i As Integer = 1 To 20
                            user = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CUserReferLicenceGroup
                            user.ReferGroupNo = i.ToString
                            .ReferGroupList.Add(user)
                        Next
                    End With
                End If

                ' The flag is always mapped from the source, so entries overwritten by
                ' MoveCollection take on the source's flag instead of Change or Notice.
                .EditFlag = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V32toV401.Common.CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear

            End With
            Return dest
        End Function

        ''' <summary>変換元データの1項目から変換先データの1項目に変換します。</summary>
        Public Shared Function ConvertAuthUserSetting(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CAuthUserSetting, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CAuthUserSetting) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CAuthUserSetting
            ' Because dest is ByRef, when a variable holding Nothing is passed, that variable
            ' receives the new object; ConvertItem passes the Nothing literal instead, so it gets
            ' a fresh object each time.
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CAuthUserSetting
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
                ' Nested objects are written in place on the target; each nested source object is
                ' dereferenced directly, so a Nothing one raises NullReferenceException.
                With .FunctionLimit
                    .IsEnablePrint = source.FunctionLimit.IsEnablePrint
                    .IsEnableScan = source.FunctionLimit.IsEnableScan
                    .IsEnablePrintSend = source.FunctionLimit.IsEnablePrintSend
                    .IsEnableCopy = source.FunctionLimit.IsEnableCopy
                    .IsEnableFaxSend = source.FunctionLimit.IsEnableFaxSend
                    .IsEnableBox = source.FunctionLimit.IsEnableBox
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
                ' Both field pairs, IsLimitOn with Limit and LimitOn with LimitValue, are copied
                ' as they are, with no conversion between them.
                With .BoxNumberLimit
                    .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                    .Limit = source.BoxNumberLimit.Limit
                    .LimitOn = source.BoxNumberLimit.LimitOn
                    .LimitValue = source.BoxNumberLimit.LimitValue
                End With
            End With
            Return dest
        End Function
        ''' <summary>変換元データの1項目から変換先データの1項目に変換します。</summary>
        Public Shared Function ConvertTypeCounter(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter
            ' Same allocate-if-Nothing pattern as ConvertAuthUserSetting; only the counter type
            ' and count are carried over.
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter
            End If
            With dest
                .CounterType = source.CounterType
                .Count = source.Count
            End With
            Return dest
        End Function
        ''' <summary>変換元データの1項目から変換先データの1項目に変換します。</summary>
        Public Shared Function ConvertSizeCounter(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter
            ' Same pattern for size counters, carrying over the size code and count.
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter
            End If
            With dest
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With
            Return dest
        End Function
    End Class
End Namespace
