' Converts user-authentication records from the V3.2 data objects to the V4.0 ones, either into a
' new list or by overwriting chosen entries of an existing list. CreateCollection and
' MoveCollection both pass each record to ConvertItem, which builds or fills one V4.0 record.
' ConvertItem hands the nested parts to ConvertAuthUserSetting, ConvertTypeCounter and
' ConvertSizeCounter. Each of these takes an optional destination and creates one when given
' Nothing, so the same code serves both building and overwriting in place. Besides the V3.2
' fields, ConvertItem also adds twenty fixed reference-group entries to each converted setting.
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V32toV40.Common

Namespace V32toV40.UserAuth
    ''' <summary>
    ''' UC230
    ''' </summary>
    ''' <remarks>ユーザー認証関連の個別データ型変換</remarks>
    Public Class CUser
        ''' <summary>リストの新規作成</summary>
        ''' <param name="sourceList">[INP]変換元リスト</param>
        ''' <returns>変換後リスト</returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection( _
                            ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfoCollection) _
                        As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CUserInfoCollection

            ' 出力リスト作成
            Dim destList As New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CUserInfoCollection

            ' Each source record becomes a new V4.0 object, because ConvertItem gets Nothing as
            ' its destination, and is added in source order. A Nothing element in the source gives
            ' a Nothing entry in the result, since ConvertItem returns Nothing for it. An empty
            ' source gives an empty list.
            For Each objV32UserInfo As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfo In sourceList
                destList.Add(ConvertItem(objV32UserInfo, Nothing))
            Next
            Return destList
        End Function

        ''' <summary>編集フラグがオンのもののみ指定インデックス以降に移送する</summary>
        ''' <param name="sourceList">[INP]変換元リスト</param>
        ''' <param name="destList">[I/O]変換先リスト</param>
        ''' <param name="intStartIndex">[I/O]移送を開始するインデックス</param>
        ''' <returns>対象数</returns>
        ''' <remarks>編集フラグが追加か更新のもの([1]か[2])を、変換先リストの指定インデックス以降に移送します。<br></br>
        ''' 変換先リストの要素数を超えるときは、超えた分について変換先のインデックスは返されません。
        ''' </remarks>
        Public Shared Function MoveCollection( _
                            ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfoCollection, _
                            ByRef destList As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CUserInfoCollection, _
                            ByVal intStartIndex As Integer) As Integer
            ' intDestIndex counts the destination entries overwritten so far and is the return
            ' value. intCount is the number of qualifying destination slots found by the scan.
            Dim intIndex As Integer
            Dim intDestIndex As Integer = 0
            Dim intCount As Integer = 0
            ' Holds the qualifying slot indexes in ascending order and grows by one element per
            ' slot. It is read only when intCount is above zero, so it is never indexed while
            ' still Nothing.
            Dim intChangeIndex() As Integer = Nothing

            ' The scan runs only when intStartIndex is at most Count - 1. With 5 entries, a start of
            ' 0 to 4 is scanned; a start of 5 or more moves nothing and returns 0.
            With destList
                ' 初期インデックスが変換先の[Count-1]以下であること
                If intStartIndex <= .Count - 1 Then
                    ' 移送対象レコードのインデックスを調査
                    For intIndex = intStartIndex To .Count - 1
                        ' Only destination entries whose V4.0 flag is Add or Refer become slots,
                        ' and entries with any other flag are left untouched. Example: with five
                        ' entries, a start of 1, and Add at index 2 and Refer at index 4,
                        ' intChangeIndex becomes {2, 4} and intCount becomes 2.
                        Select Case .Item(intIndex).EditFlag
                            Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Add, DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Refer
                                '配列要素を追加し、該当インデックスを保存
                                ReDim Preserve intChangeIndex(intCount)
                                intChangeIndex(intCount) = intIndex
                                intCount = intCount + 1
                            Case Else
                                'その他については何もしない
                        End Select
                    Next intIndex

                    ' 変換先に値があったときは、それにあった要素に上書き
                    If intCount > 0 Then
                        ' Source records are walked in order and paired with slots in order, so
                        ' the n-th qualifying source record overwrites the n-th slot. Continuing
                        ' the example, if three source records qualify, the first two overwrite
                        ' entries 2 and 4. The third finds no slot and is skipped, and the
                        ' function returns 2.
                        For Each objV32UserRefer As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfo In sourceList
                            Select Case objV32UserRefer.EditFlag
                                ' Source records flagged Add, Modify or UnKnown qualify. Any other
                                ' flag skips the record without using up a slot.
                                Case DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Add, _
                                    DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Modify, _
                                    DataObjectV32.Device.Common.CEnumDefine.EEditFlag.UnKnown
                                    '置換先に要素がある場合は上書きする
                                    If intDestIndex < intCount Then
                                        ' The existing destination entry is passed in, so
                                        ' ConvertItem writes into that object and its return value
                                        ' is not needed. The list itself is never replaced, even
                                        ' though it is passed by reference.
                                        ConvertItem(objV32UserRefer, .Item(intChangeIndex(intDestIndex)))
                                        'インデックスを進める
                                        intDestIndex = intDestIndex + 1
                                    End If
                                Case Else
                                    'その他については何もしない
                            End Select
                        Next
                    End If
                End If
            End With
            '処理件数を返す
            Return intDestIndex
        End Function

        ''' <summary>
        ''' ユーザー認証情報の変換
        ''' </summary>
        ''' <param name="source">[INP]変換元データ</param>
        ''' <param name="dest">[I/O]変換先データ</param>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem( _
            ByVal source As DataObjectV32.Device.UserAuth.CUserInfo, ByVal dest As DataObjectV40.Device.UserAuth.CUserInfo) _
            As DataObjectV40.Device.UserAuth.CUserInfo

            ' A missing source gives Nothing and leaves the destination passed in unchanged.
            If source Is Nothing Then
                Return Nothing
            End If

            ' With no destination a new V4.0 record is built. Otherwise fields are written into
            ' the caller's object, which is how MoveCollection overwrites list entries in place.
            If dest Is Nothing Then
                dest = New DataObjectV40.Device.UserAuth.CUserInfo
            End If

            'V3.2
            '認証ユーザー設定
            If source.AuthUserSetting IsNot Nothing Then
                ' Nothing is passed as destination, so a new setting object replaces any setting
                ' the destination already had. When the source has no setting, the destination
                ' keeps its existing one.
                dest.AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)
            End If

            'V3.2
            '認証カウンター
            Dim intTypeIndex As Integer
            ' Likewise, a new counter object replaces the destination's counter whenever the
            ' source has one. Each of the five counter lists is rebuilt from empty and filled
            ' element by element in source order, so each converted list has the same length as
            ' its source list.
            If source.AuthCounter IsNot Nothing Then
                '認証カウンター
                dest.AuthCounter = New DataObjectV40.Device.UserAuth.Parameter.CAuthCounter
                With dest.AuthCounter
                    .AuthNo = source.AuthCounter.AuthNo
                    .UserType = source.AuthCounter.UserType
                    '合計カウンタ
                    intTypeIndex = 0
                    .TotalCounterList = New DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                    For intTypeIndex = 0 To source.AuthCounter.TotalCounterList.Count - 1
                        .TotalCounterList.Add(ConvertTypeCounter( _
                                        source.AuthCounter.TotalCounterList(intTypeIndex), Nothing))
                    Next
                    'コピーカウンタ
                    .CopyCounterList = New DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                    For intTypeIndex = 0 To source.AuthCounter.CopyCounterList.Count - 1
                        .CopyCounterList.Add(ConvertTypeCounter( _
                                        source.AuthCounter.CopyCounterList(intTypeIndex), Nothing))
                    Next
                    '印刷用紙カウンタ
                    .PrintCounterList = New DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                    For intTypeIndex = 0 To source.AuthCounter.PrintCounterList.Count - 1
                        .PrintCounterList.Add(ConvertTypeCounter( _
                                        source.AuthCounter.PrintCounterList(intTypeIndex), Nothing))
                    Next
                    'ScanFaxカウンタ
                    .ScanFaxCounterList = New DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                    For intTypeIndex = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                        .ScanFaxCounterList.Add(ConvertTypeCounter( _
                                        source.AuthCounter.ScanFaxCounterList(intTypeIndex), Nothing))
                    Next
                    '総スキャン枚数
                    .TotalSizeCounterList = New DataObjectV40.Device.UserAuth.Parameter.CSizeCounterCollection
                    For intTypeIndex = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                        .TotalSizeCounterList.Add(ConvertSizeCounter( _
                                        source.AuthCounter.TotalSizeCounterList(intTypeIndex), Nothing))
                    Next
                End With
            End If

            ' This runs after the setting was replaced above, so it writes into the new V4.0
            ' setting and not into anything the destination held before. The reference-level flag
            ' and the level are copied from the V3.2 setting.
            If source.AuthUserSetting IsNot Nothing Then
                With dest.AuthUserSetting.ReferLicence.ReferLevelSetting
                    .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                    .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                End With

                ' グループユーザーの参照設定を追加
                With dest.AuthUserSetting.ReferLicence.ReferGroupSetting
                    ' Twenty group entries, numbered by the strings "1" through "20", are
                    ' appended. They carry only the group number and nothing from the V3.2 record.
                    For intTypeIndex = 1 To 20
                        Dim objV40UserRefer As New DataObjectV40.Device.UserAuth.Parameter.CUserReferLicenceGroup
                        objV40UserRefer.ReferGroupNo = intTypeIndex.ToString()
                        .ReferGroupList.Add(objV40UserRefer)
                    Next
                End With
            End If

            'その他項目
            dest.EditFlag = CCommon.GetEditFlag(source.EditFlag)
            ' The counter-clear flag is copied directly. The edit flag just above is mapped
            ' through CCommon.GetEditFlag because the V3.2 and V4.0 flags are different enum
            ' types.
            dest.IsExecuteCounterClear = source.IsExecuteCounterClear

            Return dest
        End Function

        ''' <summary>
        ''' 認証ユーザー設定の変換
        ''' </summary>
        ''' <param name="objV32AuthUserSetting">[INP]変換元データ</param>
        ''' <param name="objV40AuthUserSetting">[I/O]変換先データ</param>
        ''' <returns>変換後データ</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertAuthUserSetting( _
            ByVal objV32AuthUserSetting As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CAuthUserSetting, _
            ByRef objV40AuthUserSetting As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CAuthUserSetting) _
            As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CAuthUserSetting

            ' The parameter is by reference, so when the caller passes a variable holding Nothing,
            ' that variable receives the new object as well as the return value.
            If objV40AuthUserSetting Is Nothing Then
                objV40AuthUserSetting = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CAuthUserSetting
            End If

            With objV40AuthUserSetting
                ' Scalar fields, including the password, are copied as they are, with no
                ' translation between versions.
                .AuthNo = objV32AuthUserSetting.AuthNo
                .UserType = objV32AuthUserSetting.UserType
                .Address = objV32AuthUserSetting.Address
                .UserName = objV32AuthUserSetting.UserName
                .OverWritePassword = objV32AuthUserSetting.OverWritePassword
                .Password = objV32AuthUserSetting.Password
                .TargetTrackType = objV32AuthUserSetting.TargetTrackType
                .TrackID = objV32AuthUserSetting.TrackID
                .TrackName = objV32AuthUserSetting.TrackName

                'ファンクション実行リミット
                With .FunctionLimit
                    ' The nested blocks write field by field into the sub-objects the destination
                    ' setting already holds, without creating new ones. A reused destination keeps
                    ' any of its fields not listed here.
                    .IsEnablePrint = objV32AuthUserSetting.FunctionLimit.IsEnablePrint
                    .IsEnableScan = objV32AuthUserSetting.FunctionLimit.IsEnableScan
                    .IsEnablePrintSend = objV32AuthUserSetting.FunctionLimit.IsEnablePrintSend
                    .IsEnableCopy = objV32AuthUserSetting.FunctionLimit.IsEnableCopy
                    .IsEnableFaxSend = objV32AuthUserSetting.FunctionLimit.IsEnableFaxSend
                    .IsEnableBox = objV32AuthUserSetting.FunctionLimit.IsEnableBox
                    .IsEnableScanToUsb = objV32AuthUserSetting.FunctionLimit.IsEnableScanToUsb
                End With

                '総印刷枚数 
                With .TotalPrint
                    .Limit = objV32AuthUserSetting.TotalPrint.Limit
                    .IsLimitOn = objV32AuthUserSetting.TotalPrint.IsLimitOn
                End With

                '白黒印刷設定 
                With .BwPrint
                    .IsLimitOn = objV32AuthUserSetting.BwPrint.IsLimitOn
                    .IsPrint = objV32AuthUserSetting.BwPrint.IsPrint
                    .Limit = objV32AuthUserSetting.BwPrint.Limit
                End With

                'カラー印刷設定 
                With .ColorPrint
                    .IsLimitOn = objV32AuthUserSetting.ColorPrint.IsLimitOn
                    .IsPrint = objV32AuthUserSetting.ColorPrint.IsPrint
                    .Limit = objV32AuthUserSetting.ColorPrint.Limit
                End With

                'カラー送信可能利用許可が無効なアドレスの送信制限 
                With .ColorSend
                    .IsSend = objV32AuthUserSetting.ColorSend.IsSend
                End With

                'ボックス作成可能数 
                With .BoxNumberLimit
                    .IsLimitOn = objV32AuthUserSetting.BoxNumberLimit.IsLimitOn
                    .Limit = objV32AuthUserSetting.BoxNumberLimit.Limit
                    ' Both the IsLimitOn/Limit pair and the LimitOn/LimitValue pair are copied.
                    .LimitOn = objV32AuthUserSetting.BoxNumberLimit.LimitOn
                    .LimitValue = objV32AuthUserSetting.BoxNumberLimit.LimitValue
                End With
            End With

            Return objV40AuthUserSetting
        End Function


        ''' <summary>
        ''' 認証カウンター各項目画面用情報に設定する
        ''' </summary>
        ''' <param name="objV32UserTypeCounter">[INP]変換元データ</param>
        ''' <param name="objV40UserTypeCounter">[I/O]変換先データ</param>
        ''' <returns>変換後データ</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTypeCounter(ByVal objV32UserTypeCounter As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter, _
                                                  ByRef objV40UserTypeCounter As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounter) _
                                                   As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounter
            ' As in the other helpers, a Nothing destination is replaced by a new object, which
            ' reaches the caller through the reference parameter. Only the counter type and the
            ' count are copied.
            If objV40UserTypeCounter Is Nothing Then
                objV40UserTypeCounter = New DataObjectV40.Device.UserAuth.Parameter.CTypeCounter
            End If
            With objV40UserTypeCounter
                .CounterType = objV32UserTypeCounter.CounterType
                .Count = objV32UserTypeCounter.Count
            End With

            Return objV40UserTypeCounter
        End Function

        ''' <summary>
        ''' 認証カウンター用紙枚数(用紙)の各項目画面用情報に設定する
        ''' </summary>
        ''' <param name="objV32UserSizeCounter">[INP]変換元データ</param>
        ''' <param name="objV40UserSizeCounter">[I/O]変換先データ</param>
        ''' <returns>変換後データ</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertSizeCounter(ByVal objV32UserSizeCounter As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter, _
                                                  ByRef objV40UserSizeCounter As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounter) _
                                                   As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounter
            ' Size counters follow the same pattern: the size code and count are copied unchanged.
            If objV40UserSizeCounter Is Nothing Then
                objV40UserSizeCounter = New DataObjectV40.Device.UserAuth.Parameter.CSizeCounter
            End If
            With objV40UserSizeCounter
                .SizeCode = objV32UserSizeCounter.SizeCode
                .Count = objV32UserSizeCounter.Count
            End With

            Return objV40UserSizeCounter
        End Function
    End Class
End Namespace
