' Converts user authentication records from the V322 data objects to the V31 data objects.
' CreateCollection builds a fresh V31 collection, while MoveCollection overwrites existing V31
' entries that are flagged for adding or changing. Both call ConvertItem for each user.
' ConvertItem delegates the user settings to ConvertAuthUserSetting and the counters to
' ConvertTypeCounter and ConvertSizeCounter. The helpers all follow the same pattern: they create
' the destination when it is Nothing, copy fields across, and return the destination.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV31.Common

Namespace V322toV31.UserAuth
    ''' <summary>ユーザー情報変換クラス</summary>
    Public Class CUser
        ''' <summary>ユーザー情報コレクションの生成</summary>
        ''' <param name="sourceList">変換元ユーザー情報コレクション</param>
        ''' <returns>変換先ユーザー情報コレクション</returns>
        Public Shared Function CreateCollection(ByVal sourceList As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CUserInfoCollection) As Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfoCollection
            ' Each source element becomes a newly built V31 item in the same order; a Nothing
            ' element is added as Nothing, because ConvertItem returns Nothing for it.
            Dim destCollection As New Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfoCollection()

            For Each source As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CUserInfo In sourceList
                destCollection.Add(CUser.ConvertItem(source, Nothing))
            Next source

            Return destCollection
        End Function

        ''' <summary>ユーザー情報コレクションの移送</summary>
        ''' <param name="sourceList">変換元ユーザー情報コレクション</param>
        ''' <param name="destList">変換先ユーザー情報コレクション</param>
        ''' <param name="intStartIndex">開始位置</param>
        ''' <returns>終了位置</returns>
        Public Shared Function MoveCollection(ByVal sourceList As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CUserInfoCollection, _
                                         ByRef destList As Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfoCollection, _
                                         ByVal intStartIndex As Integer) As Integer
            Dim i As Integer
            Dim j As Integer
            ' intListIndex collects, in ascending order, the destList positions that may be
            ' overwritten; j counts them and index counts how many have been filled.
            Dim intListIndex() As Integer = Nothing
            j = 0
            Dim index As Integer = 0

            With destList
                ' Nothing is scanned or written unless intStartIndex is below Count. In that
                ' case the result is 0.
                If intStartIndex < .Count Then
                    ' Only slots whose flag is Add or Alteration qualify; slots before
                    ' intStartIndex and slots with other flags are left untouched.
                    For i = intStartIndex To .Count - 1
                        Select Case .Item(i).EditFlag
                            Case Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Add, _
                                Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Alteration
                                ' The array grows by one for each qualifying slot, so after the
                                ' scan it holds exactly j positions.
                                ReDim Preserve intListIndex(j)
                                intListIndex(j) = i
                                j += 1
                        End Select
                    Next i
                    ' If no slot qualifies, sourceList is not read and the result stays 0.
                    If j > 0 Then
                        ' Source items are consumed in order, but only those flagged Add,
                        ' Alteration or Keep; items with any other flag are skipped without using
                        ' up a slot.
                        For Each sourceItem As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CUserInfo In sourceList
                            Select Case sourceItem.EditFlag
                                Case Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Add, _
                                    Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Alteration, _
                                    Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Keep
                                    ' Once every collected slot has been filled, the remaining
                                    ' qualifying source items are dropped.
                                    If index >= j Then Exit For
                                    ' The existing destination item is updated in place rather
                                    ' than replaced in the list; ConvertItem still gives it a new
                                    ' AuthUserSetting object.
                                    CUser.ConvertItem(sourceItem, .Item(intListIndex(index)))
                                    index += 1
                            End Select
                        Next sourceItem
                    End If
                End If
            End With
            ' Returns the number of slots filled, not a position. Example: Count 5, intStartIndex
            ' 1, flags at 1..4 Add, other, Alteration, Add gives slots {1,3,4}; four qualifying
            ' source items fill those three slots and 3 is returned.
            MoveCollection = index
        End Function

        ''' <summary>ユーザー情報の設定</summary>
        ''' <param name="source">変換元ユーザー情報</param>
        ''' <param name="dest">変換先ユーザー情報</param>
        ''' <returns>変換先ユーザー情報</returns>
        Public Shared Function ConvertItem(ByVal source As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CUserInfo, _
                                     ByVal dest As Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfo _
                                     ) As Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfo
            Dim i As Integer
            Dim j As Integer
            Dim strUserReferLicenceGroup As Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CUserReferLicenceGroup
            ' A Nothing source returns Nothing before any destination object is created.
            If source Is Nothing Then Return Nothing
            ' dest is passed ByVal, so a newly created instance reaches the caller only through
            ' the return value.
            If dest Is Nothing Then dest = New Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfo()

            With dest
                ' Passing Nothing makes ConvertAuthUserSetting build a new object, so any
                ' AuthUserSetting already on dest is replaced rather than updated.
                .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)

                ' The counter conversion and the refer-licence settings below run only when the
                ' source has an AuthCounter; otherwise dest keeps whatever AuthCounter it already
                ' had.
                If source.AuthCounter IsNot Nothing Then
                    .AuthCounter = New Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CAuthCounter()
                    With .AuthCounter
                        .AuthNo = source.AuthCounter.AuthNo
                        .UserType = source.AuthCounter.UserType
                        'Total Counter
                        i = 0
                        ' Each counter list is rebuilt from empty, so repeated conversion into the
                        ' same dest does not accumulate entries, and the source order is kept.
                        .TotalCounterList = New Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.AuthCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList(i), Nothing))
                        Next i
                        'Copy Counter
                        .CopyCounterList = New Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.AuthCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList(i), Nothing))
                        Next i

                        'Print Counter
                        .PrintCounterList = New Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.AuthCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList(i), Nothing))
                        Next i

                        'Scan Fax Counter
                        .ScanFaxCounterList = New Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(i), Nothing))
                        Next i

                        'Total Size Counter

                        .TotalSizeCounterList = New Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CSizeCounterCollection
                        For i = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(i), Nothing))
                        Next i
                    End With
                    ' These settings are written onto the AuthUserSetting that was just converted
                    ' at the top, so they are applied only inside the AuthCounter branch.
                    With .AuthUserSetting.ReferLicence.ReferLevelSetting
                        .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                        .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                    End With

                    With .AuthUserSetting.ReferLicence.ReferGroupSetting
                        ' Twenty group entries are appended with ReferGroupNo "1" through "20" as
                        ' strings; nothing else in them is taken from the source.
                        For j = 1 To 20
                            strUserReferLicenceGroup = New Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CUserReferLicenceGroup()

                            strUserReferLicenceGroup.ReferGroupNo = j.ToString()
                            .ReferGroupList.Add(strUserReferLicenceGroup)
                        Next j

                    End With
                End If

                ' The edit flag is translated by CCommon.GetEditFlag because the source and
                ' destination use different enum types.
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear
            End With

            ConvertItem = dest
        End Function
        ''' <summary>認証ユーザー設定の設定</summary>
        ''' <param name="source">変換元認証ユーザー設定</param>
        ''' <param name="dest">変換先認証ユーザー設定</param>
        ''' <returns>変換先認証ユーザー設定</returns>
        Public Shared Function ConvertAuthUserSetting(ByVal source As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CAuthUserSetting, _
                                                      ByRef dest As Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CAuthUserSetting _
                                                      ) As Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CAuthUserSetting


            ' dest is ByRef, so when it is Nothing the caller's own variable receives the new
            ' instance. source must be non-Nothing, since its members are read without a check.
            If dest Is Nothing Then dest = New Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CAuthUserSetting()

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

                ' The nested groups are written into sub-objects that dest already holds instead
                ' of being replaced, so each of them must be non-Nothing on dest.
                With .FunctionLimit
                    .IsEnablePrint = source.FunctionLimit.IsEnablePrint
                    .IsEnableScan = source.FunctionLimit.IsEnableScan
                    .IsEnablePrintSend = source.FunctionLimit.IsEnablePrintSend
                    .IsEnableCopy = source.FunctionLimit.IsEnableCopy
                    .IsEnableFaxSend = source.FunctionLimit.IsEnableFaxSend
                    .IsEnableBox = source.FunctionLimit.IsEnableBox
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

                ' Both the IsLimitOn/Limit pair and the LimitOn/LimitValue pair are copied
                ' unchanged, without reconciling one with the other.
                With .BoxNumberLimit
                    .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                    .Limit = source.BoxNumberLimit.Limit
                    .LimitOn = source.BoxNumberLimit.LimitOn
                    .LimitValue = source.BoxNumberLimit.LimitValue
                End With
            End With

            ConvertAuthUserSetting = dest
        End Function

        ''' <summary>種別カウンタの設定</summary>
        ''' <param name="source">変換元種別カウンタ</param>
        ''' <param name="dest">変換先種別カウンタ</param>
        ''' <returns>変換先種別カウンタ</returns>
        Public Shared Function ConvertTypeCounter(ByVal source As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter, _
                                            ByRef dest As Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounter _
                                            ) As Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounter

            ' This uses the same ByRef create-if-Nothing pattern: only CounterType and Count are
            ' copied, and source must be non-Nothing.
            If dest Is Nothing Then dest = New Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounter()

            With dest
                .CounterType = source.CounterType
                .Count = source.Count
            End With

            ConvertTypeCounter = dest
        End Function

        ''' <summary>サイズカウンタの設定</summary>
        ''' <param name="source">変換元サイズカウンタ</param>
        ''' <param name="dest">変換先サイズカウンタ</param>
        ''' <returns>変換先サイズカウンタ</returns>
        Public Shared Function ConvertSizeCounter(ByVal source As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter, _
                                            ByRef dest As Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CSizeCounter _
                                            ) As Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CSizeCounter

            ' This follows the same pattern for size counters, copying SizeCode and Count.
            If dest Is Nothing Then dest = New Global.DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CSizeCounter()

            With dest
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With

            ConvertSizeCounter = dest
        End Function

    End Class
End Namespace
