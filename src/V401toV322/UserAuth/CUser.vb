' Converts user authentication records from the V401 data model into the V322 model, either one
' user at a time or across a whole collection. CreateCollection builds a new V322 collection by
' passing each V401 user through ConvertItem. MoveCollection instead reuses V322 entries flagged
' for deletion as slots for V401 users flagged Add, Update or Move. ConvertItem assembles one V322
' user, handing the settings block to ConvertAuthUserSetting and each counter entry to
' ConvertTypeCounter or ConvertSizeCounter. Each helper accepts Nothing as its destination and
' then allocates a new object, so callers can either build new records or overwrite existing ones
' in place.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V401toV322.Common
Imports V322Common = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common
Imports V401Common = DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common
Imports V401 = DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth
Imports V401Parameter = DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter
Imports V322 = DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth
Imports V322Parameter = DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter

Namespace V401toV322.UserAuth

    ''' <summary>
    ''' CUserInfoクラスのデータ変換クラス
    ''' </summary>
    ''' <remarks>
    ''' CUserInfoコレクションの生成、更新を行う
    ''' </remarks>
    Public Class CUser

        ''' <summary>
        ''' V401コレクションからV322形式のコレクションを生成する
        ''' </summary>
        ''' <param name="sourceList">変換元コレクション</param>
        ''' <returns>生成後のコレクション</returns>
        ''' <remarks>
        ''' sourceListのデータからV322のコレクションを生成してすべての要素をコピーする
        ''' </remarks>
        Public Shared Function CreateCollection(ByVal sourceList As V401.CUserInfoCollection) _
                                                                        As V322.CUserInfoCollection

            ' An empty sourceList gives an empty collection that is not Nothing.
            Dim destList As New V322.CUserInfoCollection         '生成後のコレクション

            '全件コピー
            For Each item As V401.CUserInfo In sourceList
                ' ConvertItem is given Nothing as its destination, so every element is a new V322
                ' object, added in source order. A Nothing element converts to Nothing and is
                ' added as such.
                destList.Add(ConvertItem(item, Nothing))
            Next

            Return destList
        End Function

        ''' <summary>
        ''' V401コレクションの更新データをV322形式のコレクションに上書きコピー
        ''' </summary>
        ''' <param name="sourceList">変換元コレクション</param>
        ''' <param name="destList">変換先コレクション</param>
        ''' <param name="intStartIndex">コピーを開始するdestList上の位置</param>
        ''' <returns>反映件数</returns>
        ''' <remarks>
        ''' 変換時に反映した件数を戻り値として返します
        ''' </remarks>
        Public Shared Function MoveCollection(ByVal sourceList As V401.CUserInfoCollection, _
                           ByRef destList As V322.CUserInfoCollection, ByVal intStartIndex As Integer) _
                                                         As Integer

            ' Counts the entries overwritten so far. It is also the cursor into targetIndex, so
            ' the k-th qualifying source item lands on the k-th free slot.
            Dim intDeleteCount As Integer = 0 '戻り値用
            Dim intArrayPointer As Integer = 0 'destList要素へのポインタ用
            ' Holds the destList indexes, in ascending order, whose entries are marked Delete or
            ' DeleteRecoverable. It stays Nothing when none match, and the intArrayPointer check
            ' below keeps it from being read in that case.
            Dim targetIndex() As Integer = Nothing 'destList要素へのポインタ

            '対象データの確認･追加(Adサーバあり/なし)
            If intStartIndex <= destList.Count - 1 Then
                ' Reached only when intStartIndex is at or below the last index of destList. Otherwise
                ' nothing is changed and 0 is returned.
                For i As Integer = intStartIndex To destList.Count - 1
                    '削除データの確認
                    Select Case destList(i).EditFlag()

                        'sourceListのデータがDeleteなら対象
                        Case V322Common.CEnumDefine.EEditFlag.Delete
                        Case V322Common.CEnumDefine.EEditFlag.DeleteRecoverable
                        ' Delete and DeleteRecoverable have empty bodies, so they leave the Select
                        ' and go on to record the index. Every other flag skips the entry.
                        Case Else
                            Continue For
                    End Select

                    '配列設定
                    ReDim Preserve targetIndex(intArrayPointer)
                    ' The array was just grown by one with ReDim Preserve, so after this step
                    ' intArrayPointer equals the array's length.
                    targetIndex(intArrayPointer) = i
                    intArrayPointer += 1
                Next

                'アップデート対象データを上書き
                If intArrayPointer > 0 Then
                    ' Example: destList holds five entries, intStartIndex is 1, and entries 1 to 4
                    ' are flagged Update, Delete, another flag, and DeleteRecoverable, giving
                    ' targetIndex {2, 4}. Source items flagged Add, Update, Add then overwrite
                    ' entries 2 and 4. The third item stops the loop, and 2 is returned.
                    For Each item As V401.CUserInfo In sourceList
                        Select Case item.EditFlag()
                            Case V401Common.CEnumDefine.EEditFlag.Add, _
                                    V401Common.CEnumDefine.EEditFlag.Update, _
                                    V401Common.CEnumDefine.EEditFlag.Move

                                ' Once every free slot is used the loop ends. Any remaining Add,
                                ' Update or Move items are neither written nor counted.
                                If intDeleteCount >= intArrayPointer Then
                                    Exit For
                                End If
                                ' CUserInfo is a reference type, since it is tested with Is
                                ' Nothing, so ConvertItem rewrites the object held in destList and
                                ' the returned reference can be ignored. The entry's EditFlag
                                ' becomes the converted source flag.
                                ConvertItem(item, destList(targetIndex(intDeleteCount)))
                                intDeleteCount += 1
                        End Select
                    Next
                End If
            End If

            ' The result is the smaller of the number of free slots and the number of Add, Update
            ' or Move source items.
            Return intDeleteCount
        End Function

        ''' <summary>
        ''' V401形式の構造体データをV322形式の構造体データへコピーする
        ''' </summary>
        ''' <param name="source">変換元データ</param>
        ''' <param name="dest">変換先データ(Nothing可)</param>
        ''' <returns>コピー後の値</returns>
        Public Shared Function ConvertItem(ByVal source As V401.CUserInfo, _
                                           ByVal dest As V322.CUserInfo) _
                                                            As V322.CUserInfo

            ' A Nothing source gives Nothing and leaves any supplied dest untouched.
            If source Is Nothing Then
                Return Nothing
            End If

            If dest Is Nothing Then
                dest = New V322.CUserInfo
            End If

            With dest
                ' A new settings object from ConvertAuthUserSetting replaces whatever dest held.
                ' Fields that method does not copy therefore start from a new CAuthUserSetting,
                ' even when dest is an existing entry.
                .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)

                If source.UserAuthData IsNot Nothing Then
                    With .UserAuthData
                        ' UserAuthData is copied only for card authentication with a Felica or
                        ' Mifare card. For any other method or card type, dest keeps its existing
                        ' UserAuthData.
                        If source.UserAuthData.DeviceAuthMethod = "CardAuth" Then

                            Select Case source.UserAuthData.CardType

                                Case "Felica", "Mifare"
                                    .DeviceAuthMethod = source.UserAuthData.DeviceAuthMethod
                                    .AuthNo = source.UserAuthData.AuthNo
                                    .AuthDataSize = source.UserAuthData.AuthDataSize
                                    .AuthData = source.UserAuthData.AuthData
                                    .CardType = source.UserAuthData.CardType
                                    ' This runs after the settings object was replaced above, so
                                    ' the copied CardAuthData is kept. Only this card path copies
                                    ' CardAuthData, because ConvertAuthUserSetting does not.
                                    dest.AuthUserSetting.CardAuthData = source.AuthUserSetting.CardAuthData

                            End Select
                        End If
                    End With
                End If

                If source.AuthCounter IsNot Nothing Then
                    ' The counter object is replaced outright, so counters are never merged with
                    ' an existing dest entry. Each list is rebuilt from newly converted elements
                    ' in source order, and a source list with no elements leaves its new list
                    ' empty.
                    .AuthCounter = New V322Parameter.CAuthCounter
                    With .AuthCounter
                        .AuthNo = source.AuthCounter.AuthNo
                        .UserType = source.AuthCounter.UserType

                        Dim cnt As Integer = 0
                        .TotalCounterList = New V322Parameter.CTypeCounterCollection
                        For cnt = 0 To source.AuthCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList(cnt), Nothing))
                        Next

                        .CopyCounterList = New V322Parameter.CTypeCounterCollection
                        For cnt = 0 To source.AuthCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList(cnt), Nothing))
                        Next

                        .PrintCounterList = New V322Parameter.CTypeCounterCollection
                        For cnt = 0 To source.AuthCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList(cnt), Nothing))
                        Next

                        .ScanFaxCounterList = New V322Parameter.CTypeCounterCollection
                        For cnt = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(cnt), Nothing))
                        Next

                        ' Size counters go through ConvertSizeCounter, which copies SizeCode and
                        ' Count, while the four lists above use ConvertTypeCounter.
                        .TotalSizeCounterList = New V322Parameter.CSizeCounterCollection
                        For cnt = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(cnt), Nothing))
                        Next
                    End With
                    ' The refer level and the group list are filled only inside this AuthCounter
                    ' branch. A source without counters leaves them as the new settings object
                    ' created them, since ConvertAuthUserSetting does not touch ReferLicence.
                    With .AuthUserSetting.ReferLicence.ReferLevelSetting
                        .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                        .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                    End With
                    With .AuthUserSetting.ReferLicence.ReferGroupSetting
                        ' Appends twenty groups, numbered with the strings "1" to "20", to the
                        ' list of the settings object made earlier in this method. No source group
                        ' data is read here.
                        For i As Integer = 1 To 20
                            Dim ReferLevelSetting As New V322Parameter.CUserReferLicenceGroup
                            ReferLevelSetting.ReferGroupNo = i.ToString
                            .ReferGroupList.Add(ReferLevelSetting)
                        Next i
                    End With
                End If

                ' The flag is translated through CCommon.GetEditFlag rather than assigned
                ' directly, because the source and destination use separate EEditFlag enums from
                ' the V401 and V322 common namespaces.
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear
            End With

            Return dest
        End Function

        ''' <summary>
        ''' Copies the identity, tracking, function-limit and print, send and box limit fields from
        ''' a V401 settings block into a V322 one. When dest is Nothing a new object is created, and
        ''' because dest is ByRef it is also handed back through the argument. Values are written
        ''' into dest's existing nested objects such as FunctionLimit rather than new ones, and
        ''' CardAuthData and ReferLicence are left to ConvertItem.
        ''' </summary>
        Public Shared Function ConvertAuthUserSetting(ByVal source As V401Parameter.CAuthUserSetting, _
                                        ByRef dest As V322Parameter.CAuthUserSetting) As V322Parameter.CAuthUserSetting

            If dest Is Nothing Then
                dest = New V322Parameter.CAuthUserSetting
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

                ' Both limit pairs, IsLimitOn with Limit and LimitOn with LimitValue, are carried
                ' over as separate fields.
                With .BoxNumberLimit
                    .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                    .Limit = source.BoxNumberLimit.Limit
                    .LimitOn = source.BoxNumberLimit.LimitOn
                    .LimitValue = source.BoxNumberLimit.LimitValue
                End With

            End With

            Return dest
        End Function

        ''' <summary>
        ''' V401のカウンタデータをV322のカウンタデータに変換
        ''' </summary>
        ''' <param name="source">変換元データ</param>
        ''' <param name="dest">変換先データ</param>
        ''' <returns>変換後データ</returns>
        Public Shared Function ConvertTypeCounter(ByVal source As V401Parameter.CTypeCounter, _
                                                  ByRef dest As V322Parameter.CTypeCounter) _
                                                                    As V322Parameter.CTypeCounter

            ' ByRef lets a newly created counter reach the caller's variable as well as the return
            ' value. ConvertItem always passes Nothing, so each of its calls makes a new object.
            If dest Is Nothing Then
                dest = New V322Parameter.CTypeCounter
            End If

            With dest
                .CounterType = source.CounterType
                .Count = source.Count
            End With

            Return dest
        End Function

        ''' <summary>
        ''' V401のサイズカウンタデータをV322のサイズカウンタデータに変換
        ''' </summary>
        ''' <param name="source">変換元データ</param>
        ''' <param name="dest">変換先データ(Nothing可)</param>
        ''' <returns>変換後データ</returns>
        Public Shared Function ConvertSizeCounter(ByVal source As V401Parameter.CSizeCounter, _
                                                  ByRef dest As V322Parameter.CSizeCounter) _
                                                                    As V322Parameter.CSizeCounter

            ' As with type counters, a Nothing dest is replaced by a new object that both the
            ' caller's variable and the return value receive.
            If dest Is Nothing Then
                dest = New V322Parameter.CSizeCounter
            End If

            With dest
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With

            Return dest
        End Function
    End Class

End Namespace
