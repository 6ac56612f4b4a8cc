' Converts user authentication records from the V40 data objects into the V322 ones.
' CreateCollection builds a new collection from every source record, while MoveCollection writes
' source records into existing destination entries that are marked for update or insert. Both send
' each record through ConvertItem, which passes the settings to ConvertAuthUserSetting and each
' counter entry to ConvertTypeCounter or ConvertSizeCounter. The converters share one pattern:
' reuse the destination if one is given, otherwise create one, then copy field by field and return
' it.
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV322.Common.CCommon


Namespace V40toV322.UserAuth
Public Class CUser

    ''' <summary>
    ''' Produces a fresh collection in source order, with one converted item per source item.
    ''' Passing Nothing as dest makes ConvertItem allocate every target, and an empty source gives
    ''' an empty collection.
    ''' </summary>
    Public Shared Function CreateCollection(ByVal sourceList As DataObjectV40.Device.UserAuth.CUserInfoCollection) As CUserInfoCollection
        Dim ret As New CUserInfoCollection()

        For Each info As DataObjectV40.Device.UserAuth.CUserInfo In sourceList
            ret.Add(ConvertItem(info, Nothing))
        Next

        Return ret
    End Function

    ''' <summary>
    ''' Pairs source items with destination slots by position and returns how many slots were
    ''' overwritten. Slots are destination items from intStartIndex onward whose flag is Update or
    ''' Insert, and only source items flagged Undefined, None or Sent are used. Example: destination
    ''' flags from index 2 are Update, None, Insert, giving slots 2 and 4. Source flags None,
    ''' Insert, Sent, None then map source 0 to slot 2, skip source 1, map source 2 to slot 4, stop
    ''' at source 3 and return 2.
    ''' </summary>
    Public Shared Function MoveCollection(ByVal sourceList As DataObjectV40.Device.UserAuth.CUserInfoCollection, ByRef destList As CUserInfoCollection, ByVal intStartIndex As Integer) As Integer

        Dim cnt As Integer = 0
        Dim i As Integer
        Dim changeItemIndexList() As Integer = Nothing
        Dim changeItemCnt As Integer = 0

        With destList
            ' Nothing is scanned or converted unless intStartIndex is at most Count - 1; in that
            ' case the method returns 0.
            If intStartIndex <= .Count - 1 Then
                For i = intStartIndex To .Count - 1
                    ' Update and Insert fall through to record the index; every other flag skips
                    ' the item.
                    Select Case .Item(i).EditFlag
                        Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Update
                        Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Insert
                        Case Else
                            Continue For
                    End Select

                    ' The index array grows by one element per matching slot, so the collected
                    ' indexes stay in ascending order.
                    ReDim Preserve changeItemIndexList(changeItemCnt)
                    changeItemIndexList(changeItemCnt) = i
                    changeItemCnt += 1
                Next

                If changeItemCnt > 0 Then
                    For Each info As DataObjectV40.Device.UserAuth.CUserInfo In sourceList
                        Select Case info.EditFlag
                            Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Undefined, _
                                 DataObjectV40.Device.Common.CEnumDefine.EEditFlag.None, _
                                 DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Sent
                                ' Stops once every slot is filled, so extra matching source items
                                ' are ignored. If fewer source items match, the trailing slots
                                ' keep their old contents.
                                If cnt >= changeItemCnt Then Exit For
                                ' ConvertItem writes into the existing destination object in
                                ' place, so its return value is not needed here.
                                ConvertItem(info, .Item(changeItemIndexList(cnt)))
                                cnt += 1
                        End Select
                    Next
                End If
            End If
        End With

        Return cnt
    End Function

    ''' <summary>
    ''' Returns Nothing for a null source; otherwise it fills dest, or a new item when dest is
    ''' Nothing. The setting and counter sub-objects are rebuilt rather than merged, so a reused
    ''' dest has its previous values replaced whenever the source carries them.
    ''' </summary>
    Public Shared Function ConvertItem(ByVal source As DataObjectV40.Device.UserAuth.CUserInfo, ByVal dest As CUserInfo) As CUserInfo
        If source Is Nothing Then
            Return Nothing
        End If
        If dest Is Nothing Then
            dest = New CUserInfo()
        End If

        Dim i, j As Integer
        With dest
            'ﾕｰｻﾞｰ認証情報
            If source.AuthUserSetting IsNot Nothing Then
                ' Passing Nothing makes ConvertAuthUserSetting allocate a new setting object, so
                ' the one already on dest is not reused.
                .AuthUserSetting = ConvertAUthUserSetting(source.AuthUserSetting, Nothing)
            End If

            ''ｶｳﾝﾀ情報
            If source.AuthCounter IsNot Nothing Then
                .AuthCounter = New CAuthCounter()
                With .AuthCounter
                    .AuthNo = source.AuthCounter.AuthNo
                    .UserType = source.AuthCounter.UserType

                    i = 0
                    ''合計カウンタ情報                    
                    .TotalCounterList = New CTypeCounterCollection()
                    ' Each counter list is a new collection filled in source order; an empty
                    ' source list leaves it empty.
                    For i = 0 To source.AuthCounter.TotalCounterList.Count - 1
                        .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList(i), Nothing))
                    Next
                    ''Copyｶｳﾝﾀ情報                    
                    .CopyCounterList = New CTypeCounterCollection()
                    For i = 0 To source.AuthCounter.CopyCounterList.Count - 1
                        .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList(i), Nothing))
                    Next
                    ''Printｶｳﾝﾀ情報
                    .PrintCounterList = New CTypeCounterCollection()
                    For i = 0 To source.AuthCounter.PrintCounterList.Count - 1
                        .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList(i), Nothing))
                    Next
                    ''ScanFaxｶｳﾝﾀ情報                    
                    .ScanFaxCounterList = New CTypeCounterCollection()
                    For i = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                        .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(i), Nothing))
                    Next

                    ''合計用紙サイズカウンタ情報
                    .TotalSizeCounterList = New CSizeCounterCollection()
                    For i = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                        .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(i), Nothing))
                    Next
                End With

            End If


            ' This block works on the setting created above, which is why it tests the same source
            ' condition. ReferLicence is not copied by ConvertAuthUserSetting and is filled here
            ' instead.
            If source.AuthUserSetting IsNot Nothing Then
                ''限定機能情報
                '' 数値のコピー(閲覧レベル設定)
                With .AuthUserSetting.ReferLicence.ReferLevelSetting
                    .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                    .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                End With

                '' ﾃﾞﾌｫﾙﾄ情報の設定（閲覧ｸﾞﾙｰﾌﾟ設定)
                With .AuthUserSetting.ReferLicence.ReferGroupSetting
                    Dim group As CUserReferLicenceGroup
                    ' Adds twenty default group entries numbered "1" through "20" as strings; the
                    ' source's group data is not read.
                    For j = 1 To 20
                        group = New CUserReferLicenceGroup()
                        group.ReferGroupNo = j.ToString()
                        .ReferGroupList.Add(group)
                    Next
                End With
            End If
            ' GetEditFlag comes from the imported CCommon members and maps the V40 edit flag onto
            ' the V322 enumeration.
            .EditFlag = GetEditFlag(source.EditFlag)
            .IsExecuteCounterClear = source.IsExecuteCounterClear

        End With

        Return dest
    End Function


    ''' <summary>
    ''' ﾕｰｻﾞｰ認証設定情報の変換を行います。
    ''' </summary>
    ''' <param name="source">変換元データ</param>
    ''' <param name="dest">変換先データ</param>
    ''' <returns>変換先データ</returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertAuthUserSetting(ByVal source As DataObjectV40.Device.UserAuth.Parameter.CAuthUserSetting, ByRef dest As CAuthUserSetting) As CAuthUserSetting


        ' dest is ByRef, so an object created here also reaches the caller's variable. source has
        ' no null check and must be non-null, as must each nested group read below.
        If dest Is Nothing Then
            dest = New CAuthUserSetting()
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
            ''機能制限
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
            ''総印刷
            With .TotalPrint
                .Limit = source.TotalPrint.Limit
                .IsLimitOn = source.TotalPrint.IsLimitOn
            End With
            ''印刷(BW)
            With .BwPrint
                .IsLimitOn = source.BwPrint.IsLimitOn
                .IsPrint = source.BwPrint.IsPrint
                .Limit = source.BwPrint.Limit
            End With
            ''印刷(Color)
            With .ColorPrint
                .IsLimitOn = source.ColorPrint.IsLimitOn
                .IsPrint = source.ColorPrint.IsPrint
                .Limit = source.ColorPrint.Limit
            End With
            ''カラー送信
            With .ColorSend
                .IsSend = source.ColorSend.IsSend
            End With
            ''Box登録数制限
            With .BoxNumberLimit
                .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                .Limit = source.BoxNumberLimit.Limit
                ' BoxNumberLimit carries both an IsLimitOn/Limit pair and a LimitOn/LimitValue
                ' pair; all four values are copied as is.
                .LimitOn = source.BoxNumberLimit.LimitOn
                .LimitValue = source.BoxNumberLimit.LimitValue
            End With
        End With

        Return dest
    End Function

    ''' <summary>
    ''' タイプカウンタの変換を行います。
    ''' </summary>
    ''' <param name="source">変換元データ</param>
    ''' <param name="dest">変換先データ</param>
    ''' <returns>変換先データ</returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertTypeCounter(ByVal source As DataObjectV40.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As CTypeCounter) As CTypeCounter
        ' Same create-if-missing pattern as the other converters; only the counter type and its
        ' count are copied.
        If dest Is Nothing Then
            dest = New CTypeCounter()
        End If

        With dest
            .CounterType = source.CounterType
            .Count = source.Count

        End With

        Return dest
    End Function
    ''' <summary>
    ''' サイズカウンタの変換を行います。
    ''' </summary>
    ''' <param name="source">変換元データ</param>
    ''' <param name="dest">変換先データ</param>
    ''' <returns>変換先データ</returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertSizeCounter(ByVal source As DataObjectV40.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As CSizeCounter) As CSizeCounter
        ' Copies the size code and its count; the ByRef dest receives the new object when it
        ' starts as Nothing.
        If dest Is Nothing Then
            dest = New CSizeCounter()
        End If

        With dest
            .SizeCode = source.SizeCode
            .Count = source.Count
        End With

        Return dest
    End Function
End Class
End Namespace
