' Converts user authentication data from the V34 data-object model into the V32 model.
' CreateCollection builds a new V32 collection with one converted entry per source user, while
' MoveCollection overwrites selected entries of an existing V32 collection in place. Both go
' through ConvertItem, which copies the auth settings via ConvertAuthUserSetting and, when the
' source has counters, rebuilds each counter list with ConvertTypeCounter and ConvertSizeCounter.
' Each Convert helper fills the destination object it is given, or creates one when it is Nothing,
' and returns it, so callers can either allocate or reuse. All methods are Shared and keep no
' state between calls.
Imports V34User = DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth
Imports V32User = DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth
Imports V34Para = DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter
Imports V32Para = DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter
Imports V34Common = DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common
Imports V32Common = DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common

Namespace V34toV32.UserAuth

    ''' <summary>
    ''' ユーザー情報クラス
    ''' </summary>
    Public Class CUser

        ''' <summary>
        ''' ユーザー情報コレクションを作成する。
        ''' </summary>
        ''' <param name="sourceList">旧ユーザー情報一覧</param>
        ''' <returns>更新後コレクション</returns>
        Public Shared Function CreateCollection(ByVal sourceList As V34User.CUserInfoCollection) As V32User.CUserInfoCollection

            ' A new collection is built on every call, in the same order as sourceList, so an
            ' empty source gives an empty collection.
            Dim resultList As New V32User.CUserInfoCollection

            For Each user As V34User.CUserInfo In sourceList
                ' Passing Nothing makes ConvertItem allocate a new V32 user; a Nothing entry in
                ' sourceList is added as Nothing, because ConvertItem returns Nothing for it.
                resultList.Add(ConvertItem(user, Nothing))
            Next

            Return resultList

        End Function

        ''' <summary>
        ''' 新コレクションに編集対象になっているユーザーの情報を直接設定する。
        ''' </summary>
        ''' <param name="sourceList">旧ユーザー情報一覧</param>
        ''' <param name="destList">新ユーザー情報</param>
        ''' <param name="intStartIndex">編集を開始するインデックスNo</param>
        ''' <returns>更新件数</returns>
        Public Shared Function MoveCollection(ByVal sourceList As V34User.CUserInfoCollection, _
            ByRef destList As V32User.CUserInfoCollection, ByVal intStartIndex As Integer) As Integer

            ' arrayNo collects the destList indices that may be overwritten, cnt counts them, and
            ' j counts the users actually written and becomes the return value.
            Dim i As Integer
            Dim j As Integer
            Dim cnt As Integer
            Dim arrayNo() As Integer = Nothing

            cnt = 0
            j = 0

            'ユーザーごとに、更新対象かどうか確認する
            With destList
                ' This block runs only when intStartIndex is at or below the last index. For example,
                ' with Count 5, a start of 5 or more returns 0 and leaves destList unchanged.
                If intStartIndex <= (.Count - 1) Then
                    For i = intStartIndex To .Count - 1
                        ' Only destination entries flagged Edit or None become slots; entries with
                        ' any other flag are skipped and keep their current data.
                        Select Case .Item(i).EditFlag
                            Case V32Common.CEnumDefine.EEditFlag.Edit, V32Common.CEnumDefine.EEditFlag.None
                            Case Else
                                Continue For

                        End Select

                        '対象の場合、位置を控える
                        ReDim Preserve arrayNo(cnt)
                        ' arrayNo grows by one per eligible slot with earlier entries preserved.
                        ' For example, with Count 6, a start index of 2, and indices 2, 4 and 5
                        ' eligible but 3 not, arrayNo becomes {2, 4, 5} and cnt is 3.
                        arrayNo(cnt) = i
                        cnt = cnt + 1

                    Next

                    ' With no eligible slots, sourceList is never read and the method returns 0.
                    If cnt > 0 Then
                        For Each user As V34User.CUserInfo In sourceList

                            ' Source users flagged Add, Edit or None fill the collected slots in
                            ' order: the first goes into arrayNo(0), the next into arrayNo(1), and
                            ' so on. Such users beyond cnt are not written, because arrayNo
                            ' holds exactly cnt positions.
                            Select Case user.EditFlag
                                ' Source users with any other flag are skipped without using up a
                                ' slot.
                                Case V34Common.CEnumDefine.EEditFlag.[Add], _
                                     V34Common.CEnumDefine.EEditFlag.Edit, _
                                     V34Common.CEnumDefine.EEditFlag.None
                                Case Else
                                    Continue For

                            End Select

                            ' This is an Exit For rather than a skip, so once every slot is filled
                            ' the remaining source users are not examined at all.
                            If j >= cnt Then Exit For
                            ' The existing destList item is filled in place, so its reference in
                            ' the collection stays the same and the return value can be ignored.
                            ' Its AuthUserSetting and, when the source has one, its AuthCounter
                            ' are replaced by new objects.
                            ConvertItem(user, .Item(arrayNo(j)))
                            j = j + 1

                        Next

                    End If
                End If
            End With

            ' The result lies between 0 and cnt. In the example above, five qualifying source
            ' users and three slots return 3.
            MoveCollection = j

        End Function

        ''' <summary>
        ''' ユーザー情報を変換する。
        ''' </summary>
        ''' <param name="source">旧ユーザー情報</param>
        ''' <param name="dest">新ユーザー情報（対象が無ければ新たに作成したものを返す）</param>
        ''' <returns>新ユーザー情報</returns>
        Public Shared Function ConvertItem(ByVal source As V34User.CUserInfo, ByVal dest As V32User.CUserInfo) As V32User.CUserInfo

            Dim intCnt1 As Integer
            Dim intCnt2 As Integer

            Dim obj As V32Para.CUserReferLicenceGroup

            ' A Nothing source returns Nothing and leaves any supplied dest untouched.
            If source Is Nothing Then
                ConvertItem = Nothing

            Else
                If dest Is Nothing Then
                    dest = New V32User.CUserInfo
                End If

                With dest

                    ' A freshly built setting always replaces dest's existing AuthUserSetting
                    ' rather than updating it, and source.AuthUserSetting must not be Nothing.
                    .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)

                    ' Without a source AuthCounter, dest keeps whatever AuthCounter it had, and
                    ' the refer level and refer group steps below are skipped, because they sit
                    ' inside this branch.
                    If source.AuthCounter Is Nothing = False Then
                        .AuthCounter = New V32Para.CAuthCounter

                        With .AuthCounter
                            .AuthNo = source.AuthCounter.AuthNo
                            .UserType = source.AuthCounter.UserType

                            intCnt1 = 0
                            ' Each counter list is recreated and filled entry by entry in source
                            ' order; every source list must be non-Nothing, since its Count is
                            ' read directly.
                            .TotalCounterList = New V32Para.CTypeCounterCollection
                            For intCnt1 = 0 To source.AuthCounter.TotalCounterList.Count - 1
                                .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList.Item(intCnt1), Nothing))
                            Next

                            .CopyCounterList = New V32Para.CTypeCounterCollection
                            For intCnt1 = 0 To source.AuthCounter.CopyCounterList.Count - 1
                                .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList.Item(intCnt1), Nothing))
                            Next

                            .PrintCounterList = New V32Para.CTypeCounterCollection
                            For intCnt1 = 0 To source.AuthCounter.PrintCounterList.Count - 1
                                .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList.Item(intCnt1), Nothing))
                            Next

                            .ScanFaxCounterList = New V32Para.CTypeCounterCollection
                            For intCnt1 = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                                .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList.Item(intCnt1), Nothing))
                            Next

                            .TotalSizeCounterList = New V32Para.CSizeCounterCollection
                            For intCnt1 = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                                .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList.Item(intCnt1), Nothing))
                            Next
                        End With

                        ''参照レベル
                        With .AuthUserSetting.ReferLicence.ReferLevelSetting
                            ' These values go onto the ReferLicence of the setting assigned above,
                            ' which ConvertAuthUserSetting does not fill, so they are copied here.
                            .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                            .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                        End With

                        ''参照グループ
                        With .AuthUserSetting.ReferLicence.ReferGroupSetting
                            ' Twenty groups numbered "1" through "20" are appended, each with only
                            ' ReferGroupNo set. The source's refer group settings are not read.
                            For intCnt2 = 1 To 20
                                obj = New V32Para.CUserReferLicenceGroup
                                obj.ReferGroupNo = intCnt2.ToString
                                .ReferGroupList.Add(obj)
                            Next
                        End With

                    End If

                    ' The flag goes through Common.CCommon.GetEditFlag instead of a direct
                    ' assignment, because the V34 and V32 flags are different enum types.
                    .EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)

                    .IsExecuteCounterClear = source.IsExecuteCounterClear

                End With

                ' When dest was supplied, this returns that same object, so in-place callers such
                ' as MoveCollection can ignore the result.
                ConvertItem = dest

            End If

        End Function

        ''' <summary>
        ''' ユーザー認証設定情報へ情報をコピーする
        ''' </summary>
        ''' <param name="objV34AuthUserSetting">３４情報クラス</param>
        ''' <param name="objV32AuthUserSetting">３２情報クラス</param>
        ''' <returns>３２情報クラス</returns>
        Public Shared Function ConvertAuthUserSetting(ByVal objV34AuthUserSetting As V34Para.CAuthUserSetting, _
                                               ByRef objV32AuthUserSetting As V32Para.CAuthUserSetting _
                                                ) As V32Para.CAuthUserSetting

            ' Because the parameter is ByRef, a caller variable holding Nothing also receives the
            ' newly created object.
            If objV32AuthUserSetting Is Nothing Then
                objV32AuthUserSetting = New V32Para.CAuthUserSetting
            End If

            With objV32AuthUserSetting
                ' Scalar fields are copied directly. The V34 argument is dereferenced without a
                ' check, so it must not be Nothing.
                .AuthNo = objV34AuthUserSetting.AuthNo
                .UserType = objV34AuthUserSetting.UserType
                .Address = objV34AuthUserSetting.Address
                .UserName = objV34AuthUserSetting.UserName
                .OverWritePassword = objV34AuthUserSetting.OverWritePassword
                .Password = objV34AuthUserSetting.Password
                .TargetTrackType = objV34AuthUserSetting.TargetTrackType
                .TrackID = objV34AuthUserSetting.TrackID
                .TrackName = objV34AuthUserSetting.TrackName

                'ジョブ許諾設定
                With .FunctionLimit
                    ' Nested groups are copied member by member into sub-objects the V32 setting
                    ' must already hold after construction or reuse, and each nested V34 group
                    ' must also be non-Nothing.
                    .IsEnablePrint = objV34AuthUserSetting.FunctionLimit.IsEnablePrint
                    .IsEnableScan = objV34AuthUserSetting.FunctionLimit.IsEnableScan
                    .IsEnablePrintSend = objV34AuthUserSetting.FunctionLimit.IsEnablePrintSend
                    .IsEnableCopy = objV34AuthUserSetting.FunctionLimit.IsEnableCopy
                    .IsEnableFaxSend = objV34AuthUserSetting.FunctionLimit.IsEnableFaxSend
                    .IsEnableBox = objV34AuthUserSetting.FunctionLimit.IsEnableBox
                    .IsEnableScanToUsb = objV34AuthUserSetting.FunctionLimit.IsEnableScanToUsb
                End With

                'プリント上限数
                With .TotalPrint
                    .Limit = objV34AuthUserSetting.TotalPrint.Limit
                    .IsLimitOn = objV34AuthUserSetting.TotalPrint.IsLimitOn
                End With

                'Ｂ／Ｗプリント上限設定
                With .BwPrint
                    .IsLimitOn = objV34AuthUserSetting.BwPrint.IsLimitOn
                    .IsPrint = objV34AuthUserSetting.BwPrint.IsPrint
                    .Limit = objV34AuthUserSetting.BwPrint.Limit
                End With

                'カラープリント上限設定
                With .ColorPrint
                    .IsLimitOn = objV34AuthUserSetting.ColorPrint.IsLimitOn
                    .IsPrint = objV34AuthUserSetting.ColorPrint.IsPrint
                    .Limit = objV34AuthUserSetting.ColorPrint.Limit
                End With

                'カラー送信許諾設定
                With .ColorSend
                    .IsSend = objV34AuthUserSetting.ColorSend.IsSend
                End With

                'ボックスNo上限設定
                With .BoxNumberLimit
                    ' Both the IsLimitOn/Limit pair and the LimitOn/LimitValue pair are carried
                    ' over as separate fields.
                    .IsLimitOn = objV34AuthUserSetting.BoxNumberLimit.IsLimitOn
                    .Limit = objV34AuthUserSetting.BoxNumberLimit.Limit
                    .LimitOn = objV34AuthUserSetting.BoxNumberLimit.LimitOn
                    .LimitValue = objV34AuthUserSetting.BoxNumberLimit.LimitValue
                End With

            End With

            Return objV32AuthUserSetting

        End Function

        ''' <summary>
        ''' タイプ別カウンタ情報へコピーする
        ''' </summary>
        ''' <param name="objV34UserTypeCounter">３４情報クラス</param>
        ''' <param name="objV32UserTypeCounter">３２情報クラス</param>
        ''' <returns>３２情報クラス</returns>
        Public Shared Function ConvertTypeCounter(ByVal objV34UserTypeCounter As V34Para.CTypeCounter, _
                                               ByRef objV32UserTypeCounter As V32Para.CTypeCounter _
                                                ) As V32Para.CTypeCounter

            ' Same allocate-or-reuse pattern: a Nothing destination is replaced by a new counter,
            ' which the caller's variable also receives.
            If objV32UserTypeCounter Is Nothing Then
                objV32UserTypeCounter = New V32Para.CTypeCounter
            End If

            With objV32UserTypeCounter
                .CounterType = objV34UserTypeCounter.CounterType
                ' Only the counter type and its count are carried over; the source counter must
                ' not be Nothing.
                .Count = objV34UserTypeCounter.Count
            End With

            Return objV32UserTypeCounter

        End Function

        ''' <summary>
        ''' 紙サイズカウンタ情報へコピーする
        ''' </summary>
        ''' <param name="objV34UserSizeCounter">３４情報クラス</param>
        ''' <param name="objV32UserSizeCounter">３２情報クラス</param>
        ''' <returns>３２情報クラス</returns>
        Public Shared Function ConvertSizeCounter(ByVal objV34UserSizeCounter As V34Para.CSizeCounter, _
                                               ByRef objV32UserSizeCounter As V32Para.CSizeCounter _
                                                ) As V32Para.CSizeCounter

            ' A Nothing destination gets a new size counter, as in the other helpers.
            If objV32UserSizeCounter Is Nothing Then
                objV32UserSizeCounter = New V32Para.CSizeCounter
            End If

            With objV32UserSizeCounter
                .SizeCode = objV34UserSizeCounter.SizeCode
                ' Only the size code and its count are copied, so an existing destination keeps
                ' any other data it holds.
                .Count = objV34UserSizeCounter.Count
            End With

            Return objV32UserSizeCounter

        End Function

    End Class   'CUser

End Namespace
