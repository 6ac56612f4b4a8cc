' Converts V3.4 user authentication records into their V4.0 form, either as a newly built
' collection or by writing into chosen slots of an existing V4.0 collection. CreateCollection and
' MoveCollection both hand each user to ConvertItem. ConvertItem rebuilds the auth settings
' through ConvertAuthUserSetting and the usage counters through ConvertTypeCounter and
' ConvertSizeCounter. MoveCollection passes existing destination objects, so they are overwritten
' in place, while CreateCollection passes Nothing, so new ones are made. Edit flags decide which
' source and destination entries MoveCollection pairs up.
Imports System
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V34toV40.Common

Namespace V34toV40.UserAuth

    ''' <summary>
    ''' 利用者を変換するクラスです。
    ''' </summary>
    Public Class CUser
        ''' <summary>
        ''' Builds a new list with one converted entry per source entry, in source order. A Nothing
        ''' source entry is added as Nothing, because ConvertItem returns Nothing for it.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As DataObjectV34.Device.UserAuth.CUserInfoCollection) As DataObjectV40.Device.UserAuth.CUserInfoCollection
            Dim destList As New DataObjectV40.Device.UserAuth.CUserInfoCollection
            For Each sourceItem As DataObjectV34.Device.UserAuth.CUserInfo In sourceList
                destList.Add(ConvertItem(sourceItem, Nothing))
            Next
            Return destList
        End Function


        ''' <summary>
        ''' 利用者リストの移送を行ないます。
        ''' </summary>
        ''' <param name="sourceList">移送元となるCUserInfoCollectionオブジェクト</param>
        ''' <param name="destList">移送先となるCUserInfoCollectionオブジェクト</param>
        ''' <param name="intStartIndex">移送開始位置のインデックス</param>
        ''' <returns>移送されたオブジェクト数</returns>
        ''' <remarks>移送先のインデックスがIntStartIndex以降で、かつEditFlag=Invalid、Reference、Addのオブジェクトに、
        '''          移送元のEditFlag=Invalid、Update、Delete、Addのオブジェクトより変換を行ないセットされます。</remarks>
        Public Shared Function MoveCollection(ByVal sourceList As DataObjectV34.Device.UserAuth.CUserInfoCollection, ByRef destList As DataObjectV40.Device.UserAuth.CUserInfoCollection, ByVal intStartIndex As Integer) As Integer
            Dim i As Integer
            ' Destination indices accepted as targets, grown by one element per accepted slot; it
            ' stays Nothing when no slot qualifies.
            Dim intDestIndexList() As Integer = Nothing
            Dim intDestIndexListCount As Integer = 0
            ' Number of source items written so far; it is also the position in intDestIndexList
            ' of the next free target, and the return value.
            Dim intMoveCounter As Integer = 0

            With destList
                '移送先の開始位置から移送可能なインデックスを求める
                If intStartIndex <= .Count - 1 Then
                    For i = intStartIndex To .Count - 1
                        ' Only destination entries flagged Invalid or Reference become targets.
                        ' For example, with five entries, start 2 and flags Reference, Update,
                        ' Invalid at indices 2 to 4, the targets are indices 2 and 4.
                        Select Case .Item(i).EditFlag
                            Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Invalid
                                '編集フラグがInvalidのとき、移送可能とする

                            Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Reference
                                '編集フラグがReferenceのとき、移送可能とする

                            Case Else
                                '上記以外のとき、移送不可
                                Continue For
                        End Select

                        '移送可能
                        ReDim Preserve intDestIndexList(intDestIndexListCount)
                        intDestIndexList(intDestIndexListCount) = i
                        intDestIndexListCount = intDestIndexListCount + 1
                    Next

                    '移送可能なインデックスがあり
                    If intDestIndexListCount > 0 Then
                        '移送元も移送可能なインデックスの数までデータがある場合
                        For Each sourceItem As DataObjectV34.Device.UserAuth.CUserInfo In sourceList
                            ' Source entries flagged Invalid, Update or Delete are written; any
                            ' other flag skips the entry without using up a target slot.
                            Select Case sourceItem.EditFlag
                                Case DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Invalid
                                    '編集フラグがInvalidのときは処理に含める

                                Case DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Update
                                    '編集フラグがUpdateのときは処理に含める

                                Case DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Delete
                                    '編集フラグがDeleteのときは処理に含める

                                Case Else
                                    '上記以外（新規追加）のときは処理しない
                                    Continue For
                            End Select

                            ' Checked after the flag filter, so the loop ends once every target is
                            ' filled. Continuing the example with source flags Add, Update,
                            ' Delete, Invalid: Add is skipped, Update goes to index 2, Delete to
                            ' index 4, and Invalid stops the loop, returning 2.
                            If intMoveCounter >= intDestIndexListCount Then Exit For

                            '移送先へ移送
                            ConvertItem(sourceItem, .Item(intDestIndexList(intMoveCounter)))
                            ' The ConvertItem call above receives the existing destination object,
                            ' so that object's properties are overwritten in place and the list is
                            ' never resized.
                            intMoveCounter = intMoveCounter + 1
                        Next
                    End If
                End If
            End With

            Return intMoveCounter
        End Function

        ''' <summary>
        ''' Returns Nothing for a Nothing source; otherwise it fills dest, creating it when Nothing.
        ''' dest is passed by value, so a newly created object reaches the caller only through the
        ''' return value.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DataObjectV34.Device.UserAuth.CUserInfo, ByVal dest As DataObjectV40.Device.UserAuth.CUserInfo) As DataObjectV40.Device.UserAuth.CUserInfo
            Dim i As Integer
            If source Is Nothing Then Return Nothing
            If dest Is Nothing Then dest = New DataObjectV40.Device.UserAuth.CUserInfo

            With dest
                ' AuthUserSetting is always replaced by a fresh object, so any setting already on
                ' dest is discarded rather than merged.
                .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)

                ' When the source has no counter, dest keeps whatever AuthCounter it already had,
                ' and the refer level and refer group steps below are skipped as well.
                If source.AuthCounter IsNot Nothing Then
                    .AuthCounter = New DataObjectV40.Device.UserAuth.Parameter.CAuthCounter
                    With .AuthCounter
                        .AuthNo = source.AuthCounter.AuthNo
                        .UserType = source.AuthCounter.UserType

                        'トータルカウンタリスト
                        i = 0
                        ' Each counter list is rebuilt as a new collection holding one converted
                        ' counter per source counter, in the same order.
                        .TotalCounterList = New DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.AuthCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList.Item(i), Nothing))
                        Next

                        'コピーカウンタリスト
                        .CopyCounterList = New DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.AuthCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList.Item(i), Nothing))
                        Next

                        'プリントカウンタリスト
                        .PrintCounterList = New DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.AuthCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList.Item(i), Nothing))
                        Next

                        'スキャン＆FAXカウンタリスト
                        .ScanFaxCounterList = New DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                        For i = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList.Item(i), Nothing))
                        Next

                        'トータルサイズカウンタリスト
                        .TotalSizeCounterList = New DataObjectV40.Device.UserAuth.Parameter.CSizeCounterCollection
                        For i = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList.Item(i), Nothing))
                        Next
                    End With

                    'V4.0で追加された情報を初期化
                    With .AuthUserSetting.ReferLicence.ReferLevelSetting
                        ' Refer level values come from the source's refer licence setting and go
                        ' into the fresh AuthUserSetting made above.
                        .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                        .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                    End With

                    With .AuthUserSetting.ReferLicence.ReferGroupSetting
                        Dim intNo As Integer
                        Dim item As DataObjectV40.Device.UserAuth.Parameter.CUserReferLicenceGroup
                        ' Appends twenty group entries whose ReferGroupNo is the text "1" through
                        ' "20"; no other group fields are set here.
                        For intNo = 1 To 20
                            item = New DataObjectV40.Device.UserAuth.Parameter.CUserReferLicenceGroup
                            item.ReferGroupNo = intNo.ToString
                            .ReferGroupList.Add(item)
                        Next
                    End With
                End If

                ' The flag is mapped through CCommon.GetEditFlag rather than assigned, since the
                ' V3.4 and V4.0 EEditFlag enums are separate types.
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear

            End With

            Return dest
        End Function

        ''' <summary>
        ''' Copies the auth user setting field by field; dest is ByRef, so when it is Nothing the
        ''' caller's variable receives the new object. Nested groups such as FunctionLimit and
        ''' TotalPrint are written into sub-objects that dest already holds, so those must exist on
        ''' a new CAuthUserSetting.
        ''' </summary>
        Public Shared Function ConvertAuthUserSetting(ByVal source As DataObjectV34.Device.UserAuth.Parameter.CAuthUserSetting, ByRef dest As DataObjectV40.Device.UserAuth.Parameter.CAuthUserSetting) As DataObjectV40.Device.UserAuth.Parameter.CAuthUserSetting
            If dest Is Nothing Then dest = New DataObjectV40.Device.UserAuth.Parameter.CAuthUserSetting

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

                'V4.0で機能制限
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

                'V4.0で合計印刷枚数制限に変更
                With .TotalPrint
                    .Limit = source.TotalPrint.Limit
                    .IsLimitOn = source.TotalPrint.IsLimitOn
                End With

                'V4.0で白黒印刷枚数制限に変更
                With .BwPrint
                    .IsLimitOn = source.BwPrint.IsLimitOn
                    .IsPrint = source.BwPrint.IsPrint
                    .Limit = source.BwPrint.Limit
                End With

                'V4.0でカラー印刷枚数制限に変更
                With .ColorPrint
                    .IsLimitOn = source.ColorPrint.IsLimitOn
                    .IsPrint = source.ColorPrint.IsPrint
                    .Limit = source.ColorPrint.Limit
                End With

                'V4.0でカラー送信可に変更
                .ColorSend.IsSend = source.ColorSend.IsSend

                'V4.0でボックス番号制限に変更
                With .BoxNumberLimit
                    ' Both the IsLimitOn/Limit pair and the LimitOn/LimitValue pair are copied as
                    ' they are, with no conversion between them.
                    .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                    .Limit = source.BoxNumberLimit.Limit
                    .LimitOn = source.BoxNumberLimit.LimitOn
                    .LimitValue = source.BoxNumberLimit.LimitValue
                End With

            End With

            Return dest
        End Function

        ''' <summary>
        ''' Copies counter type and count. A Nothing dest is replaced by a new object, which the
        ''' ByRef parameter hands back to the caller.
        ''' </summary>
        Public Shared Function ConvertTypeCounter(ByVal source As DataObjectV34.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As DataObjectV40.Device.UserAuth.Parameter.CTypeCounter) As DataObjectV40.Device.UserAuth.Parameter.CTypeCounter
            If dest Is Nothing Then dest = New DataObjectV40.Device.UserAuth.Parameter.CTypeCounter

            With dest
                .CounterType = source.CounterType
                .Count = source.Count
            End With

            Return dest
        End Function

        ''' <summary>
        ''' Copies size code and count into dest, creating it when Nothing, in the same way as
        ''' ConvertTypeCounter.
        ''' </summary>
        Public Shared Function ConvertSizeCounter(ByVal source As DataObjectV34.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As DataObjectV40.Device.UserAuth.Parameter.CSizeCounter) As DataObjectV40.Device.UserAuth.Parameter.CSizeCounter
            If dest Is Nothing Then dest = New DataObjectV40.Device.UserAuth.Parameter.CSizeCounter

            With dest
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With

            Return dest
        End Function
    End Class

End Namespace
