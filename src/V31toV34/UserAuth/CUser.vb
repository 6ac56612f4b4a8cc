' Converts authentication user records from the V31 data objects into the V34 data objects.
' CreateCollection builds a new V34 collection by running ConvertItem on every source entry.
' MoveCollection instead writes converted source entries into existing V34 entries that are marked
' for add or edit, pairing the two sides by their order. ConvertItem passes the settings block to
' ConvertAuthUserSetting and each counter entry to ConvertTypeCounter or ConvertSizeCounter, then
' fills the refer level and refer groups itself. All members are Shared and keep no state between
' calls, and GetEditFlag comes from the imported common module.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V31toV34.Common.CCommon

Namespace V31toV34.UserAuth
    ''' <summary>
    ''' 認証ユーザ情報の変換を行うクラス
    ''' </summary>
    Public Class CUser

#Region "I/Fクラス→変換"

#Region "認証ユーザ情報取得(認証ユーザ参照・複数)"

#Region " ▼ CreateCollection"

        ''' <summary>
        ''' 認証ユーザのコレクションを変換する
        ''' </summary>
        ''' <param name="sourceList">変換元認証ユーザ情報(V31)</param>
        ''' <returns>変換先認証ユーザ情報(V34)</returns>
        Public Shared Function CreateCollection(ByVal sourceList As v3.DataObjectV31.Device.UserAuth.CUserInfoCollection) As v4.DataObjectV34.Device.UserAuth.CUserInfoCollection

            ' Each call returns a new V34 collection. The source collection is only read, and its
            ' entries appear in the result in enumeration order.
            Dim objV34UserInfo As New v4.DataObjectV34.Device.UserAuth.CUserInfoCollection

            ' ConvertItem is given Nothing as the destination, so it creates a new V34 item for
            ' each entry. A Nothing entry in sourceList comes back as Nothing and is added as it
            ' is, and an empty sourceList yields an empty collection.
            For Each objV31UserInfo As v3.DataObjectV31.Device.UserAuth.CUserInfo In sourceList
                '認証ユーザ情報の変換
                objV34UserInfo.Add(ConvertItem(objV31UserInfo, Nothing))
            Next

            Return objV34UserInfo

        End Function

#End Region

#End Region

#Region "認証ユーザ登録変更(認証ユーザ登録・変更)"

#Region "Collection⇒Collection"

#Region " ▼ MoveCollection"

        ''' <summary>
        ''' CUserInfoCollectionの内容をコピーする(指定コレクションの追加・更新のみ)
        ''' </summary>
        ''' <param name="sourceList">変換元コレクション(V31)</param>
        ''' <param name="destList">変換先コレクション(V34)</param>
        ''' <param name="intStartIndex">変換先コレクションのコピー開始インデックス</param>
        ''' <returns>コピーした件数</returns>
        Public Shared Function MoveCollection(ByVal sourceList As v3.DataObjectV31.Device.UserAuth.CUserInfoCollection _
                                              , ByRef destList As v4.DataObjectV34.Device.UserAuth.CUserInfoCollection _
                                              , ByVal intStartIndex As Integer) As Integer
            'カウンタ
            Dim intCounter As Integer
            '登録変更対象のデータの保持領域の現在サイズ
            Dim intArrSize As Integer = 0
            '返還先データ情報に対応した変換元データの配列
            Dim arrDestIndex() As Integer = Nothing
            '返還先データ情報保持領域カウンタ
            Dim intDestIndex As Integer = 0

            ' The method works in two passes. First it gathers the indexes of destination items at
            ' or after intStartIndex whose flag is AddCause or EditCause. Then it hands source
            ' items flagged AddCause, EditCause or DeleteCauseMeNotice to those indexes in order.
            With destList
                '変換先コレクション件数 > 指定開始インデックスの場合のみ、リスト生成を行う
                If (intStartIndex <= .Count - 1) Then
                    'V34変換先コレクション全件繰り返し
                    For intCounter = intStartIndex To .Count - 1

                        ' Only AddCause and EditCause slots are collected. Destination items with
                        ' any other flag, and items before intStartIndex, are never touched by
                        ' this method.
                        Select Case .Item(intCounter).EditFlag
                            '変換処理の器の走査で、登録・変更原因の場合、変換先IndexをStackに積む
                            Case v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.AddCause, _
                                 v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.EditCause
                                'ReDim Preserve にて配列に変換先インデックスをスタック
                                ReDim Preserve arrDestIndex(intArrSize)
                                ' The array grows by one on each match, so intArrSize always
                                ' equals the number of indexes stored, and the array stays Nothing
                                ' when none are found.
                                arrDestIndex(intArrSize) = intCounter
                                intArrSize += 1
                            Case Else
                        End Select
                    Next

                    '上記で変換先インデックス(登録原因)がある場合
                    If (intArrSize > 0) Then
                        'そのインデックスのデータを変換元で探し、変換する
                        For Each objV31UserInfo As v3.DataObjectV31.Device.UserAuth.CUserInfo In sourceList

                            ' Source items are matched to slots only by position among qualifying
                            ' items, not by any key: the n-th qualifying source item fills the
                            ' n-th collected slot. The source side also accepts
                            ' DeleteCauseMeNotice, a flag the destination scan does not collect.
                            Select Case objV31UserInfo.EditFlag
                                Case v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.AddCause _
                                   , v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.EditCause _
                                   , v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.DeleteCauseMeNotice

                                    'データ変換処理
                                    If intDestIndex >= intArrSize Then Exit For
                                    ' The existing V34 item is filled in place through its
                                    ' reference, so the return value of ConvertItem is not needed.
                                    ' When the source has them, ConvertItem still replaces that
                                    ' item's AuthUserSetting and AuthCounter with new objects.
                                    ' Qualifying source items beyond the slot count end the loop
                                    ' through the check above.
                                    ConvertItem(objV31UserInfo, .Item(arrDestIndex(intDestIndex)))

                                    intDestIndex += 1
                            End Select
                        Next
                    End If
                End If
            End With

            ' The result is the number of slots filled. Example: dest Count 5, start 2, items 2
            ' and 4 flagged AddCause gives arrDestIndex {2, 4}. Source flags Edit, none, Add, Add
            ' send the first source to item 2 and the third to item 4, and the fourth exits the
            ' loop, so the result is 2.
            Return intDestIndex

        End Function

#End Region

#End Region

#End Region

#Region "単一項目の変換"

#Region " ▽ ConvertItem"

        ''' <summary>
        ''' 単一項目の変換
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As v3.DataObjectV31.Device.UserAuth.CUserInfo, ByVal dest As v4.DataObjectV34.Device.UserAuth.CUserInfo) As v4.DataObjectV34.Device.UserAuth.CUserInfo

            'NULLチェック
            If source Is Nothing Then Return Nothing

            'NULLチェック(変換先がNULLの場合は、新規作成する)
            '-----------------------------------------
            If dest Is Nothing Then dest = New v4.DataObjectV34.Device.UserAuth.CUserInfo()
            '-----------------------------------------

            With dest
                '認証設定値(共通部)
                If Not source.AuthUserSetting Is Nothing Then
                    ' Nothing is passed as the target, so a new settings object always replaces
                    ' whatever dest held, even when dest is an existing item handed in by
                    ' MoveCollection.
                    .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)
                End If

                ' 認証カウンタ
                If Not source.AuthCounter Is Nothing Then
                    ' The counter block is rebuilt from scratch rather than merged. The five
                    ' source lists are read through Count without a check, so each must be present
                    ' whenever AuthCounter is.
                    .AuthCounter = New v4.DataObjectV34.Device.UserAuth.Parameter.CAuthCounter()
                    With .AuthCounter
                        .AuthNo = source.AuthCounter.AuthNo
                        .UserType = source.AuthCounter.UserType

                        Dim intCount As Integer = 0

                        ' 合計カウント情報
                        .TotalCounterList = New v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection()
                        ' For a source list with 3 entries the loop runs for indexes 0 to 2. With
                        ' 0 entries the upper bound is -1, so the loop does not run and the V34
                        ' list stays empty. The copy, print, ScanFax and size lists below follow
                        ' the same pattern.
                        For intCount = 0 To source.AuthCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList(intCount), Nothing))
                        Next

                        ' コピーカウント情報
                        .CopyCounterList = New v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For intCount = 0 To source.AuthCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList(intCount), Nothing))
                        Next

                        ' プリントカウント情報
                        .PrintCounterList = New v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For intCount = 0 To source.AuthCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList(intCount), Nothing))
                        Next

                        ' ScanFaxカウント情報
                        .ScanFaxCounterList = New v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounterCollection()
                        For intCount = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(intCount), Nothing))
                        Next

                        ' トータルサイズのカウント
                        .TotalSizeCounterList = New v4.DataObjectV34.Device.UserAuth.Parameter.CSizeCounterCollection()
                        For intCount = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                            ' Size counters go through ConvertSizeCounter, which copies SizeCode
                            ' and Count. The other four lists use ConvertTypeCounter, which copies
                            ' CounterType and Count.
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(intCount), Nothing))
                        Next
                    End With
                End If

                ' This block runs under the same condition as the settings conversion above, so it
                ' writes into the settings object that was just created, not into one dest held
                ' before.
                If Not source.AuthUserSetting Is Nothing Then
                    '参照レベル
                    With .AuthUserSetting.ReferLicence.ReferLevelSetting
                        ' The refer level is copied here, not in ConvertAuthUserSetting, and it reads
                        ' the source setting only when one is present.
                        .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                        .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                    End With

                    '参照グループの全初期化
                    With .AuthUserSetting.ReferLicence.ReferGroupSetting
                        Dim intCnt As Integer
                        Dim objUserReferGroup As v4.DataObjectV34.Device.UserAuth.Parameter.CUserReferLicenceGroup
                        '1～20番までのグループを初期化する
                        For intCnt = 1 To 20
                            objUserReferGroup = New v4.DataObjectV34.Device.UserAuth.Parameter.CUserReferLicenceGroup()
                            objUserReferGroup.ReferGroupNo = intCnt.ToString()
                            .ReferGroupList.Add(objUserReferGroup)
                        Next
                    End With
                End If

                ' GetEditFlag from the imported common module maps the V31 flag to the V34
                ' EditFlag. This flag and the counter-clear flag are set even when the source has
                ' no settings or counters.
                .EditFlag = GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear

            End With

            Return dest

        End Function

#End Region

#End Region

#Region "下位項目一括変換"

#Region " ▼ ConvertAuthUserSetting"

        ''' <summary>
        ''' 認証設定値を変換する
        ''' </summary>
        ''' <param name="objV31AuthUserSetting">認証設定値(V31)</param>
        ''' <param name="objV34AuthUserSetting">認証設定値(V34)</param>
        ''' <returns>変換後の認証設定値(V34)</returns>
        Public Shared Function ConvertAuthUserSetting(ByVal objV31AuthUserSetting As v3.DataObjectV31.Device.UserAuth.Parameter.CAuthUserSetting _
                                                        , ByRef objV34AuthUserSetting As v4.DataObjectV34.Device.UserAuth.Parameter.CAuthUserSetting _
                                                        ) As v4.DataObjectV34.Device.UserAuth.Parameter.CAuthUserSetting

            ' Because the target is ByRef, a caller that passes a variable holding Nothing gets
            ' the new object both in that variable and as the return value. ConvertItem passes a
            ' literal Nothing, so only the return value matters there. The V31 members are read
            ' without a check, so objV31AuthUserSetting must not be Nothing.
            If objV34AuthUserSetting Is Nothing Then objV34AuthUserSetting = New v4.DataObjectV34.Device.UserAuth.Parameter.CAuthUserSetting()
            With objV34AuthUserSetting
                ' Scalar fields, including Password and OverWritePassword, are copied one to one
                ' with no transformation.
                .AuthNo = objV31AuthUserSetting.AuthNo
                .UserType = objV31AuthUserSetting.UserType
                .Address = objV31AuthUserSetting.Address
                .UserName = objV31AuthUserSetting.UserName
                .OverWritePassword = objV31AuthUserSetting.OverWritePassword
                .Password = objV31AuthUserSetting.Password
                .TargetTrackType = objV31AuthUserSetting.TargetTrackType
                .TrackID = objV31AuthUserSetting.TrackID
                .TrackName = objV31AuthUserSetting.TrackName
                ' 機能制限
                With .FunctionLimit
                    .IsEnablePrint = objV31AuthUserSetting.FunctionLimit.IsEnablePrint
                    .IsEnableScan = objV31AuthUserSetting.FunctionLimit.IsEnableScan
                    .IsEnablePrintSend = objV31AuthUserSetting.FunctionLimit.IsEnablePrintSend
                    .IsEnableCopy = objV31AuthUserSetting.FunctionLimit.IsEnableCopy
                    .IsEnableFaxSend = objV31AuthUserSetting.FunctionLimit.IsEnableFaxSend
                    .IsEnableBox = objV31AuthUserSetting.FunctionLimit.IsEnableBox
                End With
                ' 総印刷枚数
                With .TotalPrint
                    .Limit = objV31AuthUserSetting.TotalPrint.Limit
                    .IsLimitOn = objV31AuthUserSetting.TotalPrint.IsLimitOn
                End With
                ' 白黒用紙プリント
                With .BwPrint
                    .IsLimitOn = objV31AuthUserSetting.BwPrint.IsLimitOn
                    .IsPrint = objV31AuthUserSetting.BwPrint.IsPrint
                    .Limit = objV31AuthUserSetting.BwPrint.Limit
                End With
                ' カラー用紙プリント
                With .ColorPrint
                    .IsLimitOn = objV31AuthUserSetting.ColorPrint.IsLimitOn
                    .IsPrint = objV31AuthUserSetting.ColorPrint.IsPrint
                    .Limit = objV31AuthUserSetting.ColorPrint.Limit
                End With
                ' カラー送信
                With .ColorSend
                    .IsSend = objV31AuthUserSetting.ColorSend.IsSend
                End With
                ' ボックス登録数
                With .BoxNumberLimit
                    ' BoxNumberLimit carries two pairs, IsLimitOn with Limit and LimitOn with
                    ' LimitValue, and all four values are copied separately.
                    .IsLimitOn = objV31AuthUserSetting.BoxNumberLimit.IsLimitOn
                    .Limit = objV31AuthUserSetting.BoxNumberLimit.Limit
                    .LimitOn = objV31AuthUserSetting.BoxNumberLimit.LimitOn
                    .LimitValue = objV31AuthUserSetting.BoxNumberLimit.LimitValue
                End With
            End With

            Return objV34AuthUserSetting

        End Function

#End Region

#Region " ▼ ConvertTypeCounter"

        ''' <summary>
        ''' ユーザ種類別カウンタ
        ''' </summary>
        ''' <param name="objV31UserTypeCounter">ユーザ種類別カウンタ(V31)</param>
        Public Shared Function ConvertTypeCounter(ByVal objV31UserTypeCounter As v3.DataObjectV31.Device.UserAuth.Parameter.CTypeCounter _
                                                    , ByRef objV34UserTypeCounter As v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounter _
                                                    ) As v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounter

            ' This follows the same ByRef pattern as ConvertAuthUserSetting. A Nothing target is
            ' replaced by a new counter, and an existing counter has its CounterType and Count
            ' overwritten in place. The source counter must not be Nothing.
            If objV34UserTypeCounter Is Nothing Then objV34UserTypeCounter = New v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounter()
            With objV34UserTypeCounter

                .CounterType = objV31UserTypeCounter.CounterType
                .Count = objV31UserTypeCounter.Count

            End With

            Return objV34UserTypeCounter

        End Function

#End Region

#Region " ▼ ConvertSizeCounter"

        ''' <summary>
        ''' サイズコードカウンタ
        ''' </summary>
        ''' <param name="objV31UserSizeCounter">サイズコードカウンタ(V31)</param>
        Public Shared Function ConvertSizeCounter(ByVal objV31UserSizeCounter As v3.DataObjectV31.Device.UserAuth.Parameter.CSizeCounter _
                                                    , ByRef objV34UserSizeCounter As v4.DataObjectV34.Device.UserAuth.Parameter.CSizeCounter _
                                                    ) As v4.DataObjectV34.Device.UserAuth.Parameter.CSizeCounter

            ' A Nothing target gets a new size counter, which is also written back through the
            ' ByRef parameter. An existing target keeps its identity and only SizeCode and Count
            ' change, and the source counter must not be Nothing.
            If objV34UserSizeCounter Is Nothing Then objV34UserSizeCounter = New v4.DataObjectV34.Device.UserAuth.Parameter.CSizeCounter()
            With objV34UserSizeCounter

                .SizeCode = objV31UserSizeCounter.SizeCode
                .Count = objV31UserSizeCounter.Count

            End With

            Return objV34UserSizeCounter

        End Function

#End Region

#End Region

#End Region

    End Class
End Namespace
