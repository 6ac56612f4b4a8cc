' Converts V322 user-authentication records into Ver40 records. CreateCollection builds a new list
' of freshly created items. MoveCollection instead overwrites existing destination entries in
' place: from the start index it collects the slots flagged Add or Modify, then fills them in
' order with source items flagged None, Add or Modify. Both call ConvertItem for each record.
' ConvertItem hands the setting block to ConvertAuthUserSetting and each counter list entry to
' ConvertTypeCounter or ConvertSizeCounter. Those three helpers update a passed destination
' object, or create one when given Nothing.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV40.Common
Imports V322 = DRADEVIO.bt.psa.v4.DataObjectV322
Imports Ver40 = DRADEVIO.bt.psa.v4.DataObjectV40

Namespace V322toV40.UserAuth
''' <summary>CUserのデータ変換クラス</summary>
Public Class CUser

#Region " Public Method "

    ''' <summary>
    ''' SourceのCUserCollectionをDestのCUserCollectionに変換する
    ''' </summary>
    ''' <param name="sourceList">変換元CUserCollection</param>
    ''' <returns>変換先CUserCollection</returns>
    ''' <remarks>変換元→変換先</remarks>
    Public Shared Function CreateCollection( _
        ByVal sourceList As V322.Device.UserAuth.CUserInfoCollection _
    ) As Ver40.Device.UserAuth.CUserInfoCollection

        ' The result is always a new collection, and an empty source gives an empty one. Nothing
        ' is passed as the destination, so ConvertItem creates a new CUserInfo per item. A Nothing
        ' element in sourceList reaches Add as Nothing, because ConvertItem returns Nothing for
        ' it.
        Dim destList As New Ver40.Device.UserAuth.CUserInfoCollection

        For Each sourceItem As V322.Device.UserAuth.CUserInfo In sourceList
            destList.Add(CUser.ConvertItem(sourceItem, Nothing))
        Next
        Return destList

    End Function

    ''' <summary>
    ''' SourceのCUserCollectionをDestのCUserCollectionに変換する
    ''' </summary>
    ''' <param name="sourceList">変換元CUserCollection</param>
    ''' <param name="destList">変換先CUserCollection</param>
    ''' <param name="intStartIndex">変換開始位置</param>
    ''' <returns>変換件数</returns>
    ''' <remarks>変換元→変換先</remarks>
    Public Shared Function MoveCollection( _
        ByVal sourceList As V322.Device.UserAuth.CUserInfoCollection, _
        ByRef destList As Ver40.Device.UserAuth.CUserInfoCollection, _
        ByVal intStartIndex As Integer _
    ) As Integer

        ' intTranceIndex lists the destination indexes that may be overwritten, and intTranceCount
        ' is its length. intCount counts the slots actually written and is also the return value.
        Dim intDestIndex As Integer
        Dim intTranceIndex() As Integer = Nothing
        Dim intTranceCount As Integer = 0
        Dim intCount As Integer = 0

        With destList
            ' Runs only when intStartIndex is below destList.Count; otherwise nothing
            ' is moved and 0 is returned. Example: with 5 entries, start 3 scans indexes 3 and 4,
            ' start 4 scans index 4, while start 5 moves nothing.
            If intStartIndex < .Count Then

                '■■■ 移し換えるデータ件数と元データと先データの位置を調べる ■■■
                For intDestIndex = intStartIndex To CInt(.Count) - 1
                    '変換先のEditFlagが「追加」「変更」の場合
                    Select Case .Item(intDestIndex).EditFlag
                        ' Destination slots with any other flag are neither collected nor changed.
                        ' The destination is tested against the Ver40 enum here, while the source
                        ' below is tested against the V322 enum.
                        Case Ver40.Device.Common.CEnumDefine.EEditFlag.Add, _
                             Ver40.Device.Common.CEnumDefine.EEditFlag.Modify
                            '変換先情報を移し換える
                            ReDim Preserve intTranceIndex(intTranceCount)
                            ' The ReDim Preserve above grows the array by one element, so this
                            ' index is valid. Example: for flags at indexes 3 to 6 of Add, None,
                            ' Modify, Add, the array becomes {3, 5, 6} and intTranceCount is 3.
                            intTranceIndex(intTranceCount) = intDestIndex
                            intTranceCount += 1
                    End Select
                Next intDestIndex

                '■■■ データ移し換え処理 ■■■
                If intTranceCount > 0 Then
                    'Destの変更対象分をSourceの追加・無変更・変更の件数分移す
                    For Each sourceItem As V322.Device.UserAuth.CUserInfo In sourceList
                        ' Source items with any other flag are skipped and not counted. The n-th
                        ' qualifying source item overwrites the n-th collected slot. Qualifying
                        ' items beyond intTranceCount are not written.
                        Select Case sourceItem.EditFlag
                            ' Unlike the destination scan, source items flagged None also qualify
                            ' here.
                            Case V322.Device.Common.CEnumDefine.EEditFlag.None, _
                                 V322.Device.Common.CEnumDefine.EEditFlag.Add, _
                                 V322.Device.Common.CEnumDefine.EEditFlag.Modify
                                ' This check comes before the array read, so
                                ' intTranceIndex(intCount) never goes past its last element.
                                ' Example: with 3 slots and 5 qualifying source items, the loop
                                ' stops after 3 writes.
                                If intCount >= intTranceCount Then Exit For
                                ' The existing destination object is passed, so it is updated in
                                ' place and the return value is not needed. ConvertItem still
                                ' replaces its AuthUserSetting, and its AuthCounter when the
                                ' source has one, with new objects.
                                CUser.ConvertItem(sourceItem, .Item(intTranceIndex(intCount)))
                                intCount += 1
                        End Select
                    Next
                End If
            End If
        End With

        ' The result is 0 when the start index is out of range, when no Add or Modify slot exists,
        ' or when no source item qualifies.
        Return intCount

    End Function

    ''' <summary>
    ''' SourceのCUserInfoをDestのCUserInfoに変換する
    ''' </summary>
    ''' <param name="source">変換元CUserInfo</param>
    ''' <param name="dest">変換先CUserInfo</param>
    ''' <returns>変換先CUserInfo</returns>
    ''' <remarks>変換元→変換先</remarks>
    Public Shared Function ConvertItem( _
        ByVal source As V322.Device.UserAuth.CUserInfo, _
        ByVal dest As Ver40.Device.UserAuth.CUserInfo _
    ) As Ver40.Device.UserAuth.CUserInfo

        ' intPrtGrNo runs through the fixed group numbers 1 to 20 used below.
        Dim intPrtGrNo As Integer
        Dim intCounter As Integer

        ' A Nothing source returns Nothing before any write, so a destination that was passed in
        ' is left untouched.
        If source Is Nothing Then
            Return Nothing
        End If

        ' dest is ByVal here, so a newly created object reaches the caller only through the return
        ' value.
        If dest Is Nothing Then dest = New Ver40.Device.UserAuth.CUserInfo
        With dest
            ' Passing Nothing means a new CAuthUserSetting replaces any existing one rather than
            ' being merged. ConvertAuthUserSetting reads source fields without a check, so
            ' source.AuthUserSetting is expected to be set.
            .AuthUserSetting = CUser.ConvertAuthUserSetting(source.AuthUserSetting, Nothing)
            ' Without a source AuthCounter, dest.AuthCounter keeps its previous value. The
            ' refer-level copy and the 20 refer groups are also skipped, because they sit inside
            ' this same If.
            If (Not source.AuthCounter Is Nothing) Then
                .AuthCounter = New Ver40.Device.UserAuth.Parameter.CAuthCounter
                With .AuthCounter
                    .AuthNo = source.AuthCounter.AuthNo
                    .UserType = source.AuthCounter.UserType

                    'TotalCounterList
                    .TotalCounterList = New Ver40.Device.UserAuth.Parameter.CTypeCounterCollection
                    ' Each list is rebuilt from scratch in source order. For a count of 0 the
                    ' range is 0 To -1, so the loop body never runs.
                    For intCounter = 0 To CInt(source.AuthCounter.TotalCounterList.Count - 1)
                        .TotalCounterList.Add( _
                            CUser.ConvertTypeCounter( _
                                source.AuthCounter.TotalCounterList(intCounter), Nothing))
                    Next intCounter
                    'CopyCounterList
                    .CopyCounterList = New Ver40.Device.UserAuth.Parameter.CTypeCounterCollection
                    For intCounter = 0 To CInt(source.AuthCounter.CopyCounterList.Count - 1)
                        .CopyCounterList.Add( _
                            CUser.ConvertTypeCounter( _
                                source.AuthCounter.CopyCounterList(intCounter), Nothing))
                    Next intCounter
                    'PrintCounterList
                    .PrintCounterList = New Ver40.Device.UserAuth.Parameter.CTypeCounterCollection
                    For intCounter = 0 To CInt(source.AuthCounter.PrintCounterList.Count - 1)
                        .PrintCounterList.Add( _
                            CUser.ConvertTypeCounter( _
                                source.AuthCounter.PrintCounterList(intCounter), Nothing))
                    Next intCounter
                    'ScanFaxCounterList
                    .ScanFaxCounterList = New Ver40.Device.UserAuth.Parameter.CTypeCounterCollection
                    For intCounter = 0 To CInt(source.AuthCounter.ScanFaxCounterList.Count - 1)
                        .ScanFaxCounterList.Add( _
                            CUser.ConvertTypeCounter( _
                                source.AuthCounter.ScanFaxCounterList(intCounter), Nothing))
                    Next intCounter
                    'TotalSizeCounterList
                    .TotalSizeCounterList = New Ver40.Device.UserAuth.Parameter.CSizeCounterCollection
                    ' Size counters go through ConvertSizeCounter, while the four lists above go
                    ' through ConvertTypeCounter.
                    For intCounter = 0 To CInt(source.AuthCounter.TotalSizeCounterList.Count - 1)
                        .TotalSizeCounterList.Add( _
                            CUser.ConvertSizeCounter( _
                                source.AuthCounter.TotalSizeCounterList(intCounter), Nothing))
                    Next intCounter
                End With
                '■■■ ユーザー共有設定 ■■■
                With .AuthUserSetting.ReferLicence.ReferLevelSetting
                    ' These values are written onto the AuthUserSetting created at the start of
                    ' this method, not onto an older object.
                    .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                    .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                End With
                With .AuthUserSetting.ReferLicence.ReferGroupSetting
                    ' No group data comes from the source. Twenty entries numbered "1" to "20" are
                    ' appended to the new setting's ReferGroupList.
                    For intPrtGrNo = 1 To 20
                        Dim prtLic As New Ver40.Device.UserAuth.Parameter.CUserReferLicenceGroup
                        prtLic.ReferGroupNo = intPrtGrNo.ToString()
                        .ReferGroupList.Add(prtLic)
                    Next intPrtGrNo
                End With
            End If

            ' This runs whether or not AuthCounter was present. The V322 flag is mapped through
            ' CCommon.GetEditFlag.
            .EditFlag = CCommon.GetEditFlag(source.EditFlag)
            .IsExecuteCounterClear = source.IsExecuteCounterClear
        End With
        ' Returns the same object that was passed in, or the one created above.
        Return dest
    End Function

    ''' <summary>
    ''' SourceのCAuthUserSettingをDestのCAuthUserSettingに変換する
    ''' </summary>
    ''' <param name="source">変換元CAuthUserSetting</param>
    ''' <returns>変換先CAuthUserSetting</returns>
    ''' <remarks>変換元→変換先</remarks>
    Public Shared Function ConvertAuthUserSetting( _
        ByVal source As V322.Device.UserAuth.Parameter.CAuthUserSetting, _
        ByRef dest As Ver40.Device.UserAuth.Parameter.CAuthUserSetting _
    ) As Ver40.Device.UserAuth.Parameter.CAuthUserSetting

        ' dest is ByRef, so a created object is also written back to the caller's variable.
        ' ConvertItem passes a literal Nothing, so there only the return value matters.
        If dest Is Nothing Then
            dest = New Ver40.Device.UserAuth.Parameter.CAuthUserSetting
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
            'FunctionLimit
            With .FunctionLimit
                ' FunctionLimit and the sub-objects below are written in place and not created
                ' here, so dest must already hold them.
                .IsEnablePrint = source.FunctionLimit.IsEnablePrint
                .IsEnableScan = source.FunctionLimit.IsEnableScan
                .IsEnablePrintSend = source.FunctionLimit.IsEnablePrintSend
                .IsEnableCopy = source.FunctionLimit.IsEnableCopy
                .IsEnableFaxSend = source.FunctionLimit.IsEnableFaxSend
                .IsEnableBox = source.FunctionLimit.IsEnableBox
                .IsEnableAddressManualInput = source.FunctionLimit.IsEnableAddressManualInput
                .IsEnableScanToUsb = source.FunctionLimit.IsEnableScanToUsb
            End With
            'TotalPrint
            With .TotalPrint
                .Limit = source.TotalPrint.Limit
                .IsLimitOn = source.TotalPrint.IsLimitOn
            End With
            'BwPrint
            With .BwPrint
                .IsLimitOn = source.BwPrint.IsLimitOn
                .IsPrint = source.BwPrint.IsPrint
                .Limit = source.BwPrint.Limit
            End With
            'ColorPrint
            With .ColorPrint
                .IsLimitOn = source.ColorPrint.IsLimitOn
                .IsPrint = source.ColorPrint.IsPrint
                .Limit = source.ColorPrint.Limit
            End With
            'ColorSend
            With .ColorSend
                .IsSend = source.ColorSend.IsSend
            End With
            'BoxNumberLimit
            With .BoxNumberLimit
                .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                .Limit = source.BoxNumberLimit.Limit
                ' BoxNumberLimit carries two pairs of limit fields, and all four are copied
                ' unchanged.
                .LimitOn = source.BoxNumberLimit.LimitOn
                .LimitValue = source.BoxNumberLimit.LimitValue
            End With
        End With
        Return dest
    End Function

    ''' <summary>
    ''' SourceのCTypeCounterをDestのCTypeCounterに変換する
    ''' </summary>
    ''' <param name="source">変換元CTypeCounter</param>
    ''' <returns>変換先CTypeCounter</returns>
    ''' <remarks>変換元→変換先</remarks>
    Public Shared Function ConvertTypeCounter( _
        ByVal source As V322.Device.UserAuth.Parameter.CTypeCounter, _
        ByRef dest As Ver40.Device.UserAuth.Parameter.CTypeCounter _
    ) As Ver40.Device.UserAuth.Parameter.CTypeCounter

        ' This is a plain two-field copy. dest is ByRef, so a new object is also visible through
        ' the caller's variable.
        If dest Is Nothing Then dest = New Ver40.Device.UserAuth.Parameter.CTypeCounter
        With dest
            .CounterType = source.CounterType
            .Count = source.Count
        End With
        Return dest

    End Function

    ''' <summary>
    ''' SourceのCSizeCounterをDestのCSizeCounterに変換する
    ''' </summary>
    ''' <param name="source">変換元CSizeCounter</param>
    ''' <returns>変換先CSizeCounter</returns>
    ''' <remarks>変換元→変換先</remarks>
    Public Shared Function ConvertSizeCounter( _
        ByVal source As V322.Device.UserAuth.Parameter.CSizeCounter, _
        ByRef dest As Ver40.Device.UserAuth.Parameter.CSizeCounter _
    ) As Ver40.Device.UserAuth.Parameter.CSizeCounter

        ' Works the same as ConvertTypeCounter, but copies SizeCode instead of CounterType.
        If dest Is Nothing Then dest = New Ver40.Device.UserAuth.Parameter.CSizeCounter
        With dest
            .SizeCode = source.SizeCode
            .Count = source.Count
        End With
        Return dest

    End Function

#End Region

End Class
End Namespace
