' Converts user-authentication records from the V401 data objects into the V40 data objects,
' either into a new collection or into existing slots of a V40 collection. CreateCollection and
' MoveCollection hand each element to ConvertItem. ConvertItem rebuilds the basic settings through
' ConvertAuthUserSetting and the counter lists through ConvertTypeCounter and ConvertSizeCounter.
' The item-level helpers create a destination when given Nothing and otherwise write into the one
' supplied. MoveCollection writes only into destination entries already flagged Add or Modify, so
' the destination collection must be filled and flagged before it is called.
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter

Namespace V401toV40.UserAuth
''' <summary>
''' ユーザー認証:ユーザー情報クラス
''' 20150310 20150424 20150507
''' </summary>
''' <remarks></remarks>
Public Class CUser

#Region " Collection変換処理 "
    ''' <summary>
    ''' コレクション項目作成
    ''' </summary>
    ''' <param name="sourceList">変換元リスト</param>
    ''' <returns>変換先 CUserInfoCollection</returns>
    ''' <remarks></remarks>
    Public Shared Function CreateCollection(ByVal sourceList As v4.DataObjectV401.Device.UserAuth.CUserInfoCollection) As v4.DataObjectV40.Device.UserAuth.CUserInfoCollection

        ' A new collection is returned even when sourceList is empty, with elements in source
        ' order.
        Dim destList As New v4.DataObjectV40.Device.UserAuth.CUserInfoCollection()

        ' Each element is converted with no existing target, so ConvertItem builds a fresh V40
        ' CUserInfo; a Nothing element comes back from ConvertItem as Nothing and is passed to Add
        ' as is.
        For Each source As v4.DataObjectV401.Device.UserAuth.CUserInfo In sourceList
            destList.Add(ConvertItem(source, Nothing))
        Next

        Return destList

    End Function

    ''' <summary>
    ''' コレクション項目設定
    ''' </summary>
    ''' <param name="sourceList">変換元リスト</param>
    ''' <param name="destList">変換先リスト</param>
    ''' <param name="intStartIndex">変換先コレクションの設定開始 Index</param>
    ''' <returns>設定数</returns>
    ''' <remarks></remarks>
    Public Shared Function MoveCollection(ByVal sourceList As v4.DataObjectV401.Device.UserAuth.CUserInfoCollection,
                                          ByRef destList As v4.DataObjectV40.Device.UserAuth.CUserInfoCollection,
                                          ByVal intStartIndex As Integer) As Integer

        ' cnt counts the writable destination slots found; destCount counts the source items
        ' actually written and becomes the return value.
        Dim i, cnt As Integer
        ' Holds the destination indices that may be overwritten, in ascending order; it grows by
        ' one entry per match through ReDim Preserve and stays Nothing when none match.
        Dim indexList() As Integer = Nothing

        cnt = 0
        Dim destCount As Integer = 0
        '--------------------------------------------------
        ' 有効な Index 取得
        '--------------------------------------------------
        With destList
            ' When intStartIndex is at or past the end of destList, nothing is scanned or written
            ' and the function returns 0.
            If intStartIndex < .Count Then
                For i = intStartIndex To .Count - 1
                    ' Only entries already flagged Add or Modify count as free slots, and entries
                    ' with any other flag are left untouched. Example: with intStartIndex 1, if
                    ' indices 1 to 4 carry Add, another flag, Modify and another flag, indexList
                    ' becomes {1, 3} and cnt is 2.
                    Select Case .Item(i).EditFlag
                        Case v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Add, v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Modify
                        Case Else : Continue For
                    End Select
                    ReDim Preserve indexList(cnt)
                    indexList(cnt) = i
                    cnt = cnt + 1
                Next
                '----------------------------------------------
                ' 項目設定
                '----------------------------------------------
                If cnt > 0 Then
                    ' Each source item flagged NON, Add or Modify takes the next collected slot,
                    ' and such items beyond cnt are not written. Items with other flags are
                    ' skipped and use no slot.
                    For Each itemSource As v4.DataObjectV401.Device.UserAuth.CUserInfo In sourceList
                        'EditFlag = 0:Non, 1:Add, 3:Modify
                        Select Case itemSource.EditFlag
                            ' Continuing the example, source flags NON, a flag outside these
                            ' three, Add, Modify put the first item into index 1, skip the second,
                            ' put the third into index 3, then stop at the fourth because
                            ' destCount has reached cnt; the function returns 2.
                            Case v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.NON, v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Add, v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Modify
                                If destCount >= cnt Then Exit For
                                ' The return value is discarded: ConvertItem writes the converted
                                ' data into the destination object already at that position, and
                                ' its EditFlag is overwritten from the source item.
                                ConvertItem(itemSource, destList(indexList(destCount)))
                                destCount = destCount + 1
                        End Select
                    Next
                End If
            End If
        End With

        ' Returns how many destination slots were overwritten, from 0 up to cnt, which is fewer
        ' than the eligible source items when the slots run out.
        Return destCount

    End Function

#End Region

#Region " CUserInfo 項目設定処理 "
    ''' <summary>
    ''' アイテム項目設定
    ''' </summary>
    ''' <param name="source">変換元 項目設定</param>
    ''' <param name="dest">変換先 項目設定</param>
    ''' <remarks></remarks>
    Public Shared Function ConvertItem(ByVal source As v4.DataObjectV401.Device.UserAuth.CUserInfo,
                                        ByVal dest As v4.DataObjectV40.Device.UserAuth.CUserInfo) As v4.DataObjectV40.Device.UserAuth.CUserInfo

        '-- 追加 2015.03.10
        If source Is Nothing Then
            ' A Nothing source yields Nothing and leaves any supplied dest unchanged.
            Return Nothing
        End If
        '--
        If dest Is Nothing Then
            ' With no target supplied a fresh V40 object is built; otherwise the caller's object
            ' is updated, which is what MoveCollection relies on.
            dest = New v4.DataObjectV40.Device.UserAuth.CUserInfo()
        End If

        ' AuthUserSetting is always replaced by a newly built object from ConvertAuthUserSetting,
        ' so settings already on dest are dropped; the card data and ReferLicence steps below
        ' write into that new object and must stay after it.
        With dest
            '基本情報 AuthUserSetting
            .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)

            'カード・生体認証情報 UserAuthData
            If source.UserAuthData IsNot Nothing Then
                ' Card data is copied only for the CardAuth method with one of the three listed
                ' card types; for any other method or card type the existing dest.UserAuthData
                ' values stay as they were.
                With .UserAuthData
                    Select Case source.UserAuthData.DeviceAuthMethod
                        Case "CardAuth"
                            Select Case source.UserAuthData.CardType
                                Case "Felica", "Mifare", "Hid"
                                    .DeviceAuthMethod = source.UserAuthData.DeviceAuthMethod
                                    .AuthNo = source.UserAuthData.AuthNo
                                    .AuthDataSize = source.UserAuthData.AuthDataSize
                                    .AuthData = source.UserAuthData.AuthData
                                    .CardType = source.UserAuthData.CardType
                                    ' CardAuthData belongs to AuthUserSetting rather than
                                    ' UserAuthData, so it is read from the source's
                                    ' AuthUserSetting and written to the new one built above;
                                    ' ConvertAuthUserSetting itself does not copy it.
                                    dest.AuthUserSetting.CardAuthData = source.AuthUserSetting.CardAuthData
                            End Select
                    End Select
                End With
            End If

            'カウンター情報 AuthCounter
            If source.AuthCounter IsNot Nothing Then
                ' A new counter object replaces any existing one whenever the source has counters;
                ' when the source has none, dest.AuthCounter is left as it was.
                .AuthCounter = New v4.DataObjectV40.Device.UserAuth.Parameter.CAuthCounter()
                Dim cnt As Integer
                With .AuthCounter
                    .AuthNo = source.AuthCounter.AuthNo
                    .UserType = source.AuthCounter.UserType

                    '----------------------------------------------------------
                    ' 集計カウンター一覧 TotalCounterList
                    '----------------------------------------------------------
                    cnt = 0
                    ' Each counter list is rebuilt from an empty collection and filled element by
                    ' element in source order; a source list with zero items gives an empty list.
                    .TotalCounterList = New v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection()
                    For cnt = 0 To source.AuthCounter.TotalCounterList.Count - 1
                        .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList(cnt), Nothing))
                    Next

                    '----------------------------------------------------------
                    ' コピーカウンター一覧 CopyCounterList
                    '----------------------------------------------------------
                    .CopyCounterList = New v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection()
                    For cnt = 0 To source.AuthCounter.CopyCounterList.Count - 1
                        .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList(cnt), Nothing))
                    Next

                    '----------------------------------------------------------
                    ' プリンタカウンター一覧 PrintCounterList
                    '----------------------------------------------------------
                    .PrintCounterList = New v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection()
                    For cnt = 0 To source.AuthCounter.PrintCounterList.Count - 1
                        .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList(cnt), Nothing))
                    Next

                    '----------------------------------------------------------
                    ' スキャン/ファックスカウンター一覧 ScanFaxCounterList
                    '----------------------------------------------------------
                    .ScanFaxCounterList = New v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection()
                    For cnt = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                        .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(cnt), Nothing))
                    Next

                    '----------------------------------------------------------
                    ' 集計カウンターリスト:用紙サイズ毎 TotalSizeCounterList
                    '----------------------------------------------------------
                    .TotalSizeCounterList = New v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounterCollection()
                    ' Paper-size counters go through ConvertSizeCounter into a size-keyed
                    ' collection type, unlike the four lists above.
                    For cnt = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                        .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(cnt), Nothing))
                    Next
                End With

                '利用制限 UserReferLicence [Add 2015.04.24]
                With .AuthUserSetting.ReferLicence.ReferLevelSetting
                    ' The refer level is copied only inside the AuthCounter branch, so a source
                    ' without counters leaves the level as the new AuthUserSetting object holds
                    ' it.
                    .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                    .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                End With
                'グループ No1-20 設定確認用に正規のグループデータを直接作成して設定 [Add 2015.05.07]
                With .AuthUserSetting.ReferLicence.ReferGroupSetting
                    Dim intCounter As Integer
                    ' Group entries are not taken from the source: twenty new entries carrying
                    ' only their numbers "1" through "20" as strings are appended to the list on
                    ' the new AuthUserSetting, and only when the source has counters.
                    For intCounter = 1 To 20
                        Dim item As New CUserReferLicenceGroup
                        item.ReferGroupNo = intCounter.ToString
                        .ReferGroupList.Add(item)
                    Next
                End With
            End If

            ' The source and destination EditFlag enums are different types, so the value goes
            ' through the shared CCommon.GetEditFlag mapping.
            .EditFlag = v4.DataConvertV401.UnityToUnity.V401toV40.Common.CCommon.GetEditFlag(source.EditFlag)
            .IsExecuteCounterClear = source.IsExecuteCounterClear

        End With

        ' When a dest was supplied, this is that same object.
        Return dest

    End Function

    ''' <summary>
    ''' アイテム項目設定:認証ユーザー設定情報
    ''' </summary>
    ''' <param name="source">Source</param>
    ''' <param name="dest">Destination</param>
    ''' <remarks></remarks>
    Public Shared Function ConvertAuthUserSetting(ByVal source As v4.DataObjectV401.Device.UserAuth.Parameter.CAuthUserSetting,
                                                   ByRef dest As v4.DataObjectV40.Device.UserAuth.Parameter.CAuthUserSetting) As v4.DataObjectV40.Device.UserAuth.Parameter.CAuthUserSetting

        ' dest is ByRef, so a newly created object also reaches the caller's variable; ConvertItem
        ' passes Nothing and uses the return value.
        If dest Is Nothing Then
            dest = New v4.DataObjectV40.Device.UserAuth.Parameter.CAuthUserSetting()
        End If

        ' Scalar fields are copied one for one; the nested settings below are filled member by
        ' member inside dest's existing sub-objects rather than replaced.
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
            .IconID = source.IconID

            '機能制限 FunctionLimit
            With .FunctionLimit
                .IsEnablePrint = source.FunctionLimit.IsEnablePrint
                .IsEnableScan = source.FunctionLimit.IsEnableScan
                .IsEnablePrintSend = source.FunctionLimit.IsEnablePrintSend
                .IsEnableCopy = source.FunctionLimit.IsEnableCopy
                .IsEnableFaxSend = source.FunctionLimit.IsEnableFaxSend
                .IsEnableBox = source.FunctionLimit.IsEnableBox
                .IsEnableAddressManualInput = source.FunctionLimit.IsEnableAddressManualInput
                .IsEnableScanToUsb = source.FunctionLimit.IsEnableScanToUsb 'Add 2015.03.16
            End With

            'トータルプリント TotalPrint
            With .TotalPrint
                .Limit = source.TotalPrint.Limit
                .IsLimitOn = source.TotalPrint.IsLimitOn
            End With

            '白黒プリント BwPrint
            With .BwPrint
                .IsLimitOn = source.BwPrint.IsLimitOn
                .IsPrint = source.BwPrint.IsPrint
                .Limit = source.BwPrint.Limit
            End With

            'カラープリント ColorPrint
            With .ColorPrint
                .IsLimitOn = source.ColorPrint.IsLimitOn
                .IsPrint = source.ColorPrint.IsPrint
                .Limit = source.ColorPrint.Limit
            End With

            'カラースキャン/転送/ファックス送信 ColorSend
            With .ColorSend
                .IsSend = source.ColorSend.IsSend
            End With

            'BOX登録数制限 BoxNumberLimit
            With .BoxNumberLimit
                ' Both the IsLimitOn/Limit pair and the LimitOn/LimitValue pair are copied, so
                ' each pair matches the source even where the two pairs differ.
                .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                .Limit = source.BoxNumberLimit.Limit
                .LimitOn = source.BoxNumberLimit.LimitOn
                .LimitValue = source.BoxNumberLimit.LimitValue
            End With
        End With

        Return dest

    End Function

    ''' <summary>
    ''' アイテム項目設定:プリンタカウンター
    ''' </summary>
    ''' <param name="source">Source</param>
    ''' <param name="dest">Destination</param>
    ''' <remarks></remarks>
    Public Shared Function ConvertTypeCounter(ByVal source As v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter,
                                                ByRef dest As v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounter) As v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounter

        ' Creates the destination when it is Nothing, and through ByRef the caller's variable
        ' receives it too; only CounterType and Count are copied.
        If dest Is Nothing Then
            dest = New v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounter()
        End If

        With dest
            .CounterType = source.CounterType
            .Count = source.Count
        End With

        Return dest

    End Function

    ''' <summary>
    ''' アイテム項目設定:用紙サイズ別 カウンター
    ''' </summary>
    ''' <param name="source">Source</param>
    ''' <param name="dest">Destination</param>
    ''' <remarks></remarks>
    Public Shared Function ConvertSizeCounter(ByVal source As v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter,
                                               ByRef dest As v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounter) As v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounter

        ' Same pattern as ConvertTypeCounter, keyed by SizeCode instead of CounterType.
        If dest Is Nothing Then
            dest = New v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounter()
        End If

        With dest
            .SizeCode = source.SizeCode
            .Count = source.Count
        End With

        Return dest

    End Function
#End Region

End Class
End Namespace
