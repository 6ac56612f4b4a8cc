' Converts user-authentication records from the v4.01 data objects into the v3.2 ones.
' CreateCollection builds a new v3.2 collection by running every source user through ConvertItem.
' MoveCollection instead overwrites existing v3.2 entries in place, using only slots flagged ADD
' or UPDATE at or after a start index. ConvertItem handles one user: it hands settings to
' ConvertAuthUserSetting, counters to ConvertTypeCounter and ConvertSizeCounter, and the edit flag
' to CCommon.GetEditFlag. Each helper creates its destination when given Nothing, otherwise fills
' the one passed, and returns it either way.
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine

Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V401toV32.Common

Namespace V401toV32.UserAuth

''' <summary>
''' All members are Shared and the class declares no fields, so the converters keep no state between
''' calls.
''' </summary>
Public Class CUser

#Region "変換メソッド"
    ''' <summary>
    ''' DataObjectをコレクションに変換します
    ''' </summary>
    ''' <param name="sourceList">変換元</param>
    ''' <returns>コレクション</returns>
    Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfoCollection) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfoCollection
        ' Entries are added in source order, one per source item, with Nothing as the destination
        ' so ConvertItem allocates a new v3.2 user each time; a Nothing source item is added as
        ' Nothing.
        Dim dest As New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfoCollection()
        For Each sorce As Object In CType(sourceList, System.Collections.CollectionBase)
            dest.Add(ConvertItem(CType(sorce, DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfo), Nothing))
        Next
        Return dest
    End Function

    ''' <summary>
    ''' リストの内容を複写します
    ''' </summary>
    ''' <param name="sourceList">コピー元</param>
    ''' <param name="destList">コピー先</param>
    ''' <param name="intStartIndex">番号指定してコピー</param>
    ''' <returns>処理数が返ります</returns>
    Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfoCollection, ByRef destList As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfoCollection, ByVal intStartIndex As Integer) As Integer
        Dim i As Integer
        ' stLoop is the same collection object as destList, so the in-place conversions below
        ' change the caller's entries.
        Dim stLoop As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfoCollection = destList
        ' arrFlugNo holds indexes of destination slots that may be overwritten, cntFlug counts
        ' them, and cnt counts conversions done and becomes the return value.
        Dim arrFlugNo() As Integer = Nothing
        Dim cntFlug As Integer = 0
        Dim cnt As Integer = 0

        ' Nothing is done and 0 is returned unless intStartIndex is at or below the last index of
        ' destList, so starting past the last entry copies nothing.
        If intStartIndex <= stLoop.Count - 1 Then
            ' First pass records every slot whose v3.2 flag is ADD or UPDATE; for flags SAME, ADD,
            ' SAME, UPDATE, ADD at indexes 0 to 4 and intStartIndex 2, the slots are {3, 4}.
            For i = intStartIndex To stLoop.Count - 1
                Select Case stLoop(i).EditFlag
                    Case DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.ADD, DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.UPDATE
                        ' The array grows by one per match and keeps earlier indexes; with no
                        ' match it stays Nothing, which is why the cntFlug > 0 check guards the
                        ' second pass.
                        ReDim Preserve arrFlugNo(cntFlug)
                        arrFlugNo(cntFlug) = i
                        cntFlug += 1
                End Select

            Next

            If cntFlug > 0 Then
                ' Each source user flagged SAME, ADD or UPDATE fills the next collected slot in
                ' turn until the slots run out; users with any other flag are skipped. Example: with slots {2, 4}, the
                ' first two qualifying users go into destList(2) and destList(4) and 2 is
                ' returned.
                For Each sorceItem As Object In CType(sourceList, System.Collections.CollectionBase)
                    ' Once every slot is filled, further qualifying users are ignored; if fewer
                    ' users qualify, the remaining slots keep their old contents and the result is
                    ' below cntFlug.
                    If cnt >= cntFlug Then Exit For
                    Select Case CType(sorceItem, DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfo).EditFlag
                        Case DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.SAME, DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.ADD, DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.UPDATE
                            ' Passing the existing entry makes ConvertItem fill that object in
                            ' place, so its return value is not needed.
                            ConvertItem(CType(sorceItem, DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfo), stLoop(arrFlugNo(cnt)))
                            cnt += 1
                    End Select
                Next
            End If
        End If
        Return cnt
    End Function

    ''' <summary>
    ''' Returns Nothing for a Nothing source without touching dest. With a supplied dest, plain
    ''' fields are overwritten in place, but AuthUserSetting, and AuthCounter when the source has
    ''' one, are replaced by new objects.
    ''' </summary>
    Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfo, ByVal dest As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfo) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfo
        If source Is Nothing Then Return Nothing
        If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfo()

        With dest
            ' Passing Nothing builds a fresh setting, so any setting already on dest is replaced,
            ' not merged; the card and refer-licence writes below go onto this new object.
            .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)

            If source.UserAuthData IsNot Nothing Then
                ' This is dest's existing UserAuthData object; it is not created here, so it must
                ' already exist on dest.
                With .UserAuthData
                    ' Only card authentication with card type "Felica" or "Mifare" copies the auth
                    ' data; any other method or card type leaves dest's UserAuthData as it was.
                    If source.UserAuthData.DeviceAuthMethod = "CardAuth" Then
                        Select Case source.UserAuthData.CardType

                            Case "Felica", "Mifare"
                                .DeviceAuthMethod = source.UserAuthData.DeviceAuthMethod
                                .AuthNo = source.UserAuthData.AuthNo
                                .AuthDataSize = source.UserAuthData.AuthDataSize
                                .AuthData = source.UserAuthData.AuthData
                                .CardType = source.UserAuthData.CardType
                                ' CardAuthData is set here because ConvertAuthUserSetting does not
                                ' copy it; dest is named explicitly since the With block points at
                                ' UserAuthData.
                                dest.AuthUserSetting.CardAuthData = source.AuthUserSetting.CardAuthData
                        End Select
                    End If
                End With
            End If

            Dim i As Integer
            If source.AuthCounter IsNot Nothing Then
                ' When the source has no AuthCounter, dest keeps its own counter and the
                ' refer-licence settings below are skipped as well.
                .AuthCounter = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CAuthCounter()
                With .AuthCounter
                    .AuthNo = source.AuthCounter.AuthNo
                    .UserType = source.AuthCounter.UserType

                    '個別カウント(トータル)をコピー
                    i = 0
                    ' Each counter list is rebuilt in source order; the source lists are read
                    ' through Count, so none of them may be Nothing.
                    .TotalCounterList = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection()

                    For i = 0 To source.AuthCounter.TotalCounterList.Count - 1
                        .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList(i), Nothing))
                    Next

                    '個別カウント(コピー)をコピー
                    .CopyCounterList = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection()

                    For i = 0 To source.AuthCounter.CopyCounterList.Count - 1
                        .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList(i), Nothing))
                    Next

                    '個別カウント(プリント(ジョブ))をコピー
                    .PrintCounterList = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection()

                    For i = 0 To source.AuthCounter.PrintCounterList.Count - 1
                        .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList(i), Nothing))
                    Next

                    '個別カウント(スキャン/FAX)をコピー
                    .ScanFaxCounterList = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounterCollection()

                    For i = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                        .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(i), Nothing))
                    Next

                    '個別容量カウントをコピー
                    .TotalSizeCounterList = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounterCollection()

                    For i = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                        .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(i), Nothing))
                    Next
                End With

                ' Refer level is copied only inside the AuthCounter branch, and
                ' source.AuthUserSetting.ReferLicence and its ReferLevelSetting must exist.
                With .AuthUserSetting.ReferLicence.ReferLevelSetting
                    .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                    .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                End With

                With .AuthUserSetting.ReferLicence.ReferGroupSetting
                    ' Source groups are not copied; twenty groups numbered "1" to "20" are
                    ' appended with their other fields left at defaults.
                    For i = 1 To 20
                        Dim group As New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CUserReferLicenceGroup()
                        group.ReferGroupNo = i.ToString()
                        .ReferGroupList.Add(group)
                    Next
                End With
            End If


            ' The flag goes through CCommon.GetEditFlag because the v4.01 and v3.2 enums are
            ' distinct types; this and the counter-clear flag are set whether or not an
            ' AuthCounter exists.
            .EditFlag = CCommon.GetEditFlag(source.EditFlag)
            .IsExecuteCounterClear = source.IsExecuteCounterClear

        End With
        Return dest

    End Function

    ''' <summary>
    ''' Copies identity, password, tracking and every limit group member by member. source is read
    ''' directly and must not be Nothing, and dest's nested objects are filled but never created, so
    ''' they must already exist. Because dest is ByRef, a caller variable holding Nothing receives
    ''' the new object.
    ''' </summary>
    Public Shared Function ConvertAuthUserSetting(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CAuthUserSetting, ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CAuthUserSetting) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CAuthUserSetting
        If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CAuthUserSetting()

        With dest
            .AuthNo = source.AuthNo
            .UserType = source.UserType
            .Address = source.Address
            .UserName = source.UserName
            ' The overwrite flag and password are copied as they are, with no check between them.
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

            ' Both the IsLimitOn/Limit pair and the LimitOn/LimitValue pair are copied
            ' independently; no relation between them is enforced here.
            With .BoxNumberLimit
                .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                .Limit = source.BoxNumberLimit.Limit
                .LimitOn = source.BoxNumberLimit.LimitOn
                .LimitValue = source.BoxNumberLimit.LimitValue
            End With
        End With
        Return dest

    End Function

    Public Shared Function ConvertTypeCounter(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter

        ' Copies only the counter type and its count; a ByRef variable holding Nothing receives
        ' the new counter.
        If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter()

        With dest
            .CounterType = source.CounterType
            .Count = source.Count

        End With
        Return dest

    End Function

    Public Shared Function ConvertSizeCounter(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter

        ' Copies only the size code and its count; as in ConvertTypeCounter, a Nothing dest is
        ' replaced by a new object that is also returned.
        If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter()

        With dest
            .SizeCode = source.SizeCode
            .Count = source.Count

        End With
        Return dest

    End Function

#End Region


End Class

End Namespace
