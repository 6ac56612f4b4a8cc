' Converts user authentication data objects from the V40 model into their V31 counterparts.
' CreateCollection builds a new V31 collection by passing each V40 user through ConvertItem with
' no target. MoveCollection instead writes V40 users into existing V31 entries whose edit flag is
' Added or Deleted. ConvertItem hands the settings block to ConvertAuthUserSetting and each
' counter entry to ConvertTypeCounter or ConvertSizeCounter; each of these fills the target it is
' given, or creates one when given Nothing. All members are Shared and work only on their
' arguments, so no state is kept between calls.
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter

Namespace V40toV31.UserAuth

    Public Class CUser

#Region "User"

        'WH.CF.v4.1 2011/01/10 CF上での個別機能対応 Sta
#Region "Create"
        '----------------------------------------------------------------------
        ' 機　能： ユーザー定義情報更新コレクションの新規作成
        ' 引　数： sourceList コピー元
        ' 返り値： 作成したデータ
        '----------------------------------------------------------------------
        Public Shared Function CreateCollection(ByVal sourceList As CUserInfoCollection) As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfoCollection

            ' The result is always a new collection, so the source is not modified; an empty
            ' source gives an empty collection.
            Dim destList As New DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfoCollection

            ' ConvertItem returns Nothing for a Nothing element and that value is still passed to
            ' Add, so the result keeps the source's order and count.
            For Each currentItem As CUserInfo In sourceList
                destList.Add(ConvertItem(currentItem, Nothing))
            Next

            Return destList

        End Function
#End Region

#Region "Convert"
        '----------------------------------------------------------------------
        ' 機　能： ユーザー定義情報更新コレクションの生成
        ' 引　数： sourceList コピー元
        '          destList コピー先
        '          intStartIndex 開始位置
        ' 返り値： コピーした件数
        '----------------------------------------------------------------------
        Public Shared Function MoveCollection(ByVal sourceList As CUserInfoCollection, _
                                              ByRef destList As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfoCollection, _
                                              ByVal intStartIndex As Integer) As Integer

            ' Counts destination entries actually overwritten; this is the return value.
            Dim intDestCount As Integer = 0
            ' Holds the destination indexes chosen as slots. It stays Nothing when none qualify,
            ' which the intMoveIndex > 0 test below guards against.
            Dim aryMoveIndex() As Integer = Nothing
            Dim intMoveIndex As Integer = 0
            Dim intIndex As Integer = 0

            With destList
                ' Runs only when intStartIndex is at most Count - 1. With Count 5 that means a start
                ' of 0 to 4; any other start moves nothing and returns 0.
                If (intStartIndex <= .Count - 1) Then
                    '項目が存在しない場合は処理しない
                    For intIndex = intStartIndex To .Count - 1
                        '既存のデータが編集済み(追加、削除)の場合、コピー先とする
                        Select Case .Item(intIndex).EditFlag
                            ' Only Added or Deleted destination entries become slots to overwrite;
                            ' entries with any other flag are left untouched.
                            Case v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Added, _
                                 v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Deleted
                                ' ReDim Preserve grows the array by one per match and keeps
                                ' earlier indexes. Example: Count 5, start 1, Added at 2 and
                                ' Deleted at 4 gives aryMoveIndex = {2, 4} and intMoveIndex = 2.
                                ReDim Preserve aryMoveIndex(intMoveIndex)
                                aryMoveIndex(intMoveIndex) = intIndex
                                intMoveIndex += 1
                        End Select
                    Next 'ループ
                    If intMoveIndex > 0 Then
                        '既存データのコピー対象あり
                        For Each v4Param As CUserInfo In sourceList
                            ' Only source users flagged Nothing, Changed or Get are copied; source
                            ' users with other flags are skipped without using up a slot.
                            Select Case v4Param.EditFlag
                                Case v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.[Nothing], _
                                     v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Changed, _
                                     v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Get
                                    ' Stops once every slot is filled. With two slots, the third
                                    ' qualifying source user ends the loop and the function
                                    ' returns 2.
                                    If intDestCount >= intMoveIndex Then Exit For
                                    ' ConvertItem writes into the existing destination object, so
                                    ' its return value need not be stored. Slots are filled in
                                    ' ascending index order, paired with qualifying source users
                                    ' in source order.
                                    ConvertItem(v4Param, .Item(aryMoveIndex(intDestCount)))
                                    intDestCount += 1
                            End Select
                        Next
                    End If 'コピー対象あり
                End If '挿入データあり
            End With

            ' At most the number of Added/Deleted entries from intStartIndex on, and fewer when
            ' the source has fewer qualifying users.
            Return intDestCount

        End Function
        '----------------------------------------------------------------------
        ' 機　能： ユーザー情報アイテムの生成
        ' 引　数： source コピー元
        '          dest コピー先
        ' 返り値： 生成したアイテム
        '----------------------------------------------------------------------
        Public Shared Function ConvertItem(ByVal source As CUserInfo, _
                                           ByVal dest As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfo) As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfo

            ' A Nothing source returns Nothing even when dest was supplied, and dest is left
            ' unchanged.
            If source Is Nothing Then
                Return Nothing
            End If

            ' When dest is supplied, its fields are overwritten in place and the same instance is
            ' returned; MoveCollection relies on this to update its existing entries.
            If dest Is Nothing Then
                'コピー先インスタンス未生成の時
                dest = New DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CUserInfo()
            End If

#Region "認証ユーザ設定"

            With dest
                ' Nothing is passed as the target, so a new settings object always replaces the
                ' one dest held. source.AuthUserSetting must not be Nothing, because
                ' ConvertAuthUserSetting reads its members directly.
                .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)

#Region "認証カウンタ"

                ' Without a source counter, dest.AuthCounter is not assigned, and the licence
                ' block further down is skipped as well, because it sits inside this If.
                If source.AuthCounter IsNot Nothing Then
                    ' A new counter object is created each time, so counter lists already on dest
                    ' are discarded rather than merged.
                    .AuthCounter = New v3.DataObjectV31.Device.UserAuth.Parameter.CAuthCounter
                    With .AuthCounter
                        .AuthNo = source.AuthCounter.AuthNo
                        .UserType = source.AuthCounter.UserType

                        ' Shared by the five list loops below.
                        Dim index As Integer = 0

                        ' ■トータルカウンタ
                        .TotalCounterList = New v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounterCollection
                        ' Each list is rebuilt element by element in source order. The source list
                        ' must not be Nothing because its Count is read; an empty list gives an
                        ' empty list.
                        For index = 0 To source.AuthCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList(index), Nothing))
                        Next

                        ' ■コピーカウンタ
                        .CopyCounterList = New v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounterCollection
                        For index = 0 To source.AuthCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList(index), Nothing))
                        Next

                        ' ■プリントカウンタ
                        .PrintCounterList = New v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounterCollection
                        For index = 0 To source.AuthCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList(index), Nothing))
                        Next

                        ' ■スキャン／FAXカウンタ
                        .ScanFaxCounterList = New v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounterCollection
                        For index = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(index), Nothing))
                        Next

                        ' ■用紙サイズカウンタ
                        .TotalSizeCounterList = New v3.DataObjectV31.Device.UserAuth.Parameter.CSizeCounterCollection
                        ' Size entries go through ConvertSizeCounter, which copies a size code
                        ' instead of a counter type.
                        For index = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(index), Nothing))
                        Next

                    End With

#End Region

#Region "ユーザーライセンス情報  WH.CF.v4.1 2011/01/10 CF上での個別機能対応"

#Region "使用可能機能"

                    ' Writes the refer level onto the settings object created at the top, since
                    ' ConvertAuthUserSetting does not copy ReferLicence. This relies on the new
                    ' V31 setting already exposing ReferLevelSetting.
                    With .AuthUserSetting.ReferLicence.ReferLevelSetting
                        .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                        .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                    End With

#End Region

#Region "グループ"

                    With .AuthUserSetting.ReferLicence.ReferGroupSetting
                        Dim userGroupInfo As v3.DataObjectV31.Device.UserAuth.Parameter.CUserReferLicenceGroup
                        ' Appends twenty group entries numbered "1" to "20" as strings, whatever
                        ' the source holds. Only ReferGroupNo is set, and the entries are added to
                        ' whatever the list held after construction.
                        For groupIndex As Integer = 1 To 20
                            userGroupInfo = New v3.DataObjectV31.Device.UserAuth.Parameter.CUserReferLicenceGroup()
                            userGroupInfo.ReferGroupNo = groupIndex.ToString()
                            .ReferGroupList.Add(userGroupInfo)
                        Next
                    End With

#End Region

#End Region

                End If

                ' The edit flag is converted to the V31 enum by the common helper rather than
                ' assigned directly.
                .EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)
                ' Copied whether or not a counter was present.
                .IsExecuteCounterClear = source.IsExecuteCounterClear

            End With

#End Region


            Return dest
        End Function


#Region "認証ユーザ設定"
        '----------------------------------------------------------------------
        ' 機　能： 認証ユーザ設定 Dataオブジェクト変換
        ' 引　数： objV40AuthUserSetting      変換元データオブジェクト
        '          objV31AuthUserSetting      作成先データオブジェクト
        ' 返り値：
        '----------------------------------------------------------------------
        Public Shared Function ConvertAuthUserSetting(ByVal objV40AuthUserSetting As v4.DataObjectV40.Device.UserAuth.Parameter.CAuthUserSetting, _
                                                      ByRef objV31AuthUserSetting As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CAuthUserSetting) As v3.DataObjectV31.Device.UserAuth.Parameter.CAuthUserSetting

            ' Because the parameter is ByRef, a setting created here is also written back to the
            ' caller's variable as well as returned.
            If objV31AuthUserSetting Is Nothing Then
                objV31AuthUserSetting = New v3.DataObjectV31.Device.UserAuth.Parameter.CAuthUserSetting()
            End If

            With objV31AuthUserSetting
                ' Scalar fields are copied unchanged. The source and each of its nested objects
                ' used below must not be Nothing.
                .AuthNo = objV40AuthUserSetting.AuthNo
                .UserType = objV40AuthUserSetting.UserType
                .Address = objV40AuthUserSetting.Address
                .UserName = objV40AuthUserSetting.UserName
                .OverWritePassword = objV40AuthUserSetting.OverWritePassword
                .Password = objV40AuthUserSetting.Password
                .TargetTrackType = objV40AuthUserSetting.TargetTrackType
                .TrackID = objV40AuthUserSetting.TrackID
                .TrackName = objV40AuthUserSetting.TrackName

#Region "機能制限"

                ' The nested V31 objects are updated in place, not replaced, so they must already
                ' exist on the target.
                With .FunctionLimit
                    .IsEnablePrint = objV40AuthUserSetting.FunctionLimit.IsEnablePrint
                    .IsEnableScan = objV40AuthUserSetting.FunctionLimit.IsEnableScan
                    .IsEnablePrintSend = objV40AuthUserSetting.FunctionLimit.IsEnablePrintSend
                    .IsEnableCopy = objV40AuthUserSetting.FunctionLimit.IsEnableCopy
                    .IsEnableFaxSend = objV40AuthUserSetting.FunctionLimit.IsEnableFaxSend
                    .IsEnableBox = objV40AuthUserSetting.FunctionLimit.IsEnableBox
                End With

#End Region

#Region "トータルプリント印刷枚数制限"

                With .TotalPrint
                    .Limit = objV40AuthUserSetting.TotalPrint.Limit
                    .IsLimitOn = objV40AuthUserSetting.TotalPrint.IsLimitOn
                End With

#End Region

#Region "白黒印刷枚数制限"

                With .BwPrint
                    .IsLimitOn = objV40AuthUserSetting.BwPrint.IsLimitOn
                    .IsPrint = objV40AuthUserSetting.BwPrint.IsPrint
                    .Limit = objV40AuthUserSetting.BwPrint.Limit
                End With

#End Region

#Region "カラー印刷枚数制限"

                With .ColorPrint
                    .IsLimitOn = objV40AuthUserSetting.ColorPrint.IsLimitOn
                    .IsPrint = objV40AuthUserSetting.ColorPrint.IsPrint
                    .Limit = objV40AuthUserSetting.ColorPrint.Limit
                End With

#End Region

#Region "カラー送信設定"

                With .ColorSend
                    .IsSend = objV40AuthUserSetting.ColorSend.IsSend
                End With

#End Region

#Region "保存数制限"

                ' Both the Limit/IsLimitOn pair and the LimitValue/LimitOn pair are copied one to
                ' one.
                With .BoxNumberLimit
                    .IsLimitOn = objV40AuthUserSetting.BoxNumberLimit.IsLimitOn
                    .Limit = objV40AuthUserSetting.BoxNumberLimit.Limit
                    .LimitOn = objV40AuthUserSetting.BoxNumberLimit.LimitOn
                    .LimitValue = objV40AuthUserSetting.BoxNumberLimit.LimitValue
                End With

#End Region

            End With

            Return objV31AuthUserSetting

        End Function

#End Region

#Region "認証タイプ別カウンタ"
        '----------------------------------------------------------------------
        ' 機　能： 認証カウンタ/タイプ別カウンタ/トータルカウンタ Dataオブジェクト変換
        ' 引　数： objV40UserTypeCounter      変換元データオブジェクト
        '          objV31UserTypeCounter      作成先データオブジェクト
        ' 返り値：
        '----------------------------------------------------------------------
        Public Shared Function ConvertTypeCounter(ByVal objV40UserTypeCounter As v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounter, _
                                                  ByRef objV31UserTypeCounter As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounter) As v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounter

            ' Same pattern: fills the given counter, or creates one and writes it back through
            ' ByRef.
            If objV31UserTypeCounter Is Nothing Then
                objV31UserTypeCounter = New v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounter()
            End If

            With objV31UserTypeCounter
                .CounterType = objV40UserTypeCounter.CounterType
                ' The count is copied as is, with no scaling or range check.
                .Count = objV40UserTypeCounter.Count
            End With

            Return objV31UserTypeCounter

        End Function

#End Region

#Region "認証サイズ別カウンタ/用紙サイズカウンタ"
        '----------------------------------------------------------------------
        ' 機　能： 認証カウンタ/用紙サイズカウンタ Dataオブジェクト変換
        ' 引　数： objV40UserSizeCounter      変換元データオブジェクト
        '          objV31UserSizeCounter      作成先データオブジェクト
        ' 返り値：
        '----------------------------------------------------------------------
        Public Shared Function ConvertSizeCounter(ByVal objV40UserSizeCounter As v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounter, _
                                                  ByRef objV31UserSizeCounter As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CSizeCounter) As v3.DataObjectV31.Device.UserAuth.Parameter.CSizeCounter

            ' Same create-if-Nothing pattern as ConvertTypeCounter, keyed by size code.
            If objV31UserSizeCounter Is Nothing Then
                objV31UserSizeCounter = New v3.DataObjectV31.Device.UserAuth.Parameter.CSizeCounter()
            End If

            With objV31UserSizeCounter
                .SizeCode = objV40UserSizeCounter.SizeCode
                .Count = objV40UserSizeCounter.Count
            End With

            Return objV31UserSizeCounter

        End Function

#End Region
#End Region
#End Region
    End Class
End Namespace
