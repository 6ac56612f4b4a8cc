' Converts user-authentication data from the V3.2 object model into the V3.2.2 model, one field at
' a time. CreateCollection builds a new destination collection by passing each source user to
' ConvertItem with no target. MoveCollection instead overwrites existing destination entries at or
' after a start index whose edit flag is NULL or UPDATE, pairing them in order with source users
' flagged NULL, UPDATE or UPDATE_CONVERT. ConvertItem copies the settings through
' ConvertAuthUserSetting and rebuilds the counter lists through ConvertTypeCounter and
' ConvertSizeCounter. Each converter creates its destination object when given Nothing, and
' otherwise fills the object passed in.
Namespace V32toV322.UserAuth
Public Class CUser
    '/// <summary>
    '/// ユーザー認証　ユーザーコレクションデータ クラス
    '/// </summary>
    '/// <param name="sourceList">変換前ユーザーコレクション</param>
    '/// <returns>変換後ユーザーコレクション</returns>
  Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfoCollection) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CUserInfoCollection

    Dim DestList As New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CUserInfoCollection

        '2011.05.12 change for マージのため　この関数でのコレクションコピーをやめてitemでのコレクション作成へ
    For Each source As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfo In sourceList

      ' Passing Nothing as the target makes ConvertItem allocate a new user. A Nothing source item
      ' returns Nothing, and that Nothing is then passed to Add.
      DestList.Add(ConvertItem(source, Nothing))

    Next

    Return DestList

  End Function

  '/// <summary>
    '/// 分割用ユーザー認証　ユーザーコレクションデータ クラス
    '/// </summary>
    '/// <param name="sourceList">変換前ユーザーコレクション</param>
    '/// <param name="destList">変換後ユーザーコレクション</param>
    '/// <param name="intStartIndex">分割を開始する位置インデックス番号</param>
    '/// <returns>次回の開始位置</returns>
    '/// <remarks>指定されたインデックス番号より後から変換を開始することが可能です。<br/>
    '/// 処理サイズを指定した場合に、中断したところから変換を再開する際等に使用できます。</remarks>
    Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfoCollection, ByRef destList As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CUserInfoCollection, ByVal intStartIndex As Integer) As Integer

        ''2011.05.12 change for マージのため　destListからEditFlagがNULL・UPDATEのものについて
        ''　　　　　　　　　　　　　　　　　　　　インデックスを抜き取り、ソースの変更対象をその位置へコピー

        Dim i, u_cnt, cnt As Integer
        ' The array stays Nothing until the first matching destination index is found, and it is
        ' read only when u_cnt is above zero.
        Dim arrUpdIndex() As Integer = Nothing

    ' u_cnt counts the destination slots collected, and cnt counts the source users written into
    ' them; cnt becomes the return value.
    u_cnt = 0
    cnt = 0

    '<< copy DestListTop
    With destList
      ' A start index past the last item scans nothing and returns 0. With Count 5, start 3
      ' checks indices 3 and 4, and start 4 checks index 4 only.
      If intStartIndex <= .Count - 1 Then
        For i = intStartIndex To .Count - 1
          ' Only destination entries flagged NULL or UPDATE are reusable slots, and entries with
          ' any other flag are left untouched. For example, with flags UPDATE, other, NULL,
          ' UPDATE, other and start 1, the slots found are indices 2 and 3, so u_cnt is 2.
          Select Case .Item(i).EditFlag
            Case DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.NULL, DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.UPDATE
              '<<変更リストの変更対象インデックスを保管
              ReDim Preserve arrUpdIndex(u_cnt)
              arrUpdIndex(u_cnt) = i
              u_cnt += 1
            Case Else
              ''None
          End Select
        Next
        If u_cnt > 0 Then
          ' The source list is always scanned from its first item, because intStartIndex limits
          ' only which destination slots are used.
          For Each source As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfo In sourceList
            Select Case source.EditFlag
              ' Source users with any other flag are skipped without using up a slot.
              ' UPDATE_CONVERT is accepted on the source side, but the destination filter does not
              ' look for it.
              Case DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.NULL, DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.UPDATE, DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.UPDATE_CONVERT
                ' Matching stops once every collected slot is filled. With 2 slots and 3 matching
                ' sources, only the first two are written and cnt ends at 2. If fewer sources
                ' match, the remaining slots keep their old content.
                If cnt >= u_cnt Then Exit For
                ' ConvertItem fills the existing destination object in place, so its return value
                ' is not needed here.
                Call ConvertItem(source, .Item(arrUpdIndex(cnt)))
                cnt += 1
              Case Else
                ''None
            End Select
          Next
        End If
      End If
    End With

        ' The result is a count of overwritten entries, from 0 up to u_cnt. It is 0 when the start
        ' index is past the end or when no slot or source matches.
        Return cnt

    End Function

    ''' <summary>
    ''' Copies one user into dest, creating a new one when dest is Nothing. A Nothing source returns
    ''' Nothing and leaves dest unchanged.
    ''' </summary>
    Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfo, ByVal dest As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CUserInfo) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CUserInfo

        If source Is Nothing Then
            Return Nothing
        End If

        If dest Is Nothing Then
            dest = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CUserInfo()
        End If

        With dest
            '2011.04.25 認証ユーザー設定　Start
            If (Not source.AuthUserSetting Is Nothing) Then
                ' Passing Nothing gives a new settings object, which replaces any setting already
                ' on dest, including a slot reused by MoveCollection.
                .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)
            End If
            '2011.04.25 認証ユーザー設定　End

            '2011.04.25 ユーザカウンタ	Start
            If (Not source.AuthCounter Is Nothing) Then
                ' A new counter object replaces any existing one, so every list below is rebuilt
                ' from scratch and ends with the same length as its source list.
                .AuthCounter = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CAuthCounter
                With .AuthCounter

                    '認証設定No
                    .AuthNo = source.AuthCounter.AuthNo

                    'ユーザー種類
                    .UserType = source.AuthCounter.UserType

                    Dim intCnt As Integer
                    '総合カウンタリスト
                    .TotalCounterList = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection
                    ' Each source counter list is read without a null check, so it must exist; an
                    ' empty list produces an empty destination list.
                    For intCnt = 0 To source.AuthCounter.TotalCounterList.Count - 1
                        .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList(intCnt), Nothing))
                    Next

                    'カウンタリスト（コピー）
                    .CopyCounterList = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection
                    For intCnt = 0 To source.AuthCounter.CopyCounterList.Count - 1
                        .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList(intCnt), Nothing))
                    Next

                    'カウンタリスト（プリント）
                    .PrintCounterList = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection
                    For intCnt = 0 To source.AuthCounter.PrintCounterList.Count - 1
                        .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList(intCnt), Nothing))
                    Next

                    'カウンタリスト（SC/FAX）
                    .ScanFaxCounterList = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection
                    For intCnt = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                        .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(intCnt), Nothing))
                    Next

                    '総合ページ数
                    .TotalSizeCounterList = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounterCollection
                    For intCnt = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                        .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(intCnt), Nothing))
                    Next

                End With
            End If
            '2011.04.25 ユーザカウンタ	End

            If (Not source.AuthUserSetting Is Nothing) Then
                ' This uses the same condition as the settings copy above, so .AuthUserSetting
                ' here is the object just built. Its ReferLicence and nested settings are
                ' dereferenced without a check.
                With .AuthUserSetting.ReferLicence.ReferLevelSetting
                    .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                    .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                End With
                ''	グループ利用設定　デフォルトデータ作成

                With .AuthUserSetting.ReferLicence.ReferGroupSetting
                    ''	グループリストをインスタンス化　20個登録
                    For intIndex As Integer = 1 To 20
                        Dim ReferLicenceGroup As New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CUserReferLicenceGroup
                        ReferLicenceGroup.ReferGroupNo = intIndex.ToString

                        .ReferGroupList.Add(ReferLicenceGroup)
                    Next

                End With
            End If


            ' The edit flag is not copied directly but mapped through the shared GetEditFlag
            ' helper.
            .EditFlag = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.GetEditFlag(source.EditFlag)

            .IsExecuteCounterClear = source.IsExecuteCounterClear

        End With

        Return dest

    End Function

    ''' <summary>
    ''' dest is ByRef, so a caller's variable holding Nothing receives the new object both through
    ''' the parameter and as the return value. source is dereferenced without a check and must not
    ''' be Nothing.
    ''' </summary>
    Public Shared Function ConvertAuthUserSetting(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CAuthUserSetting, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CAuthUserSetting) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CAuthUserSetting
        If dest Is Nothing Then
            dest = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CAuthUserSetting
        End If

        With dest
            ''2011.04.22　認証ユーザー設定	Start
            .AuthNo = source.AuthNo
            .UserType = source.UserType
            .Address = source.Address
            .UserName = source.UserName
            .OverWritePassword = source.OverWritePassword
            .Password = source.Password
            .TargetTrackType = source.TargetTrackType
            .TrackID = source.TrackID
            .TrackName = source.TrackName
            '2011.04.22　認証ユーザー設定	End

            '2011.04.22　認証ユーザー設定 機能制限リスト	Start
            With .FunctionLimit
                .IsEnablePrint = source.FunctionLimit.IsEnablePrint
                .IsEnableScan = source.FunctionLimit.IsEnableScan
                .IsEnablePrintSend = source.FunctionLimit.IsEnablePrintSend
                .IsEnableCopy = source.FunctionLimit.IsEnableCopy
                .IsEnableFaxSend = source.FunctionLimit.IsEnableFaxSend
                .IsEnableBox = source.FunctionLimit.IsEnableBox
                .IsEnableScanToUsb = source.FunctionLimit.IsEnableScanToUsb

            End With
            '2011.04.22　認証ユーザー設定 機能制限リスト	End

            '2011.04.22　認証ユーザー設定　印刷枚数制限リスト	Start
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
            '2011.04.22　認証ユーザー設定　印刷枚数制限リスト	End

            With .ColorSend
                .IsSend = source.ColorSend.IsSend
            End With

            '2011.04.25 ボックス登録枚数制限	Start
            With .BoxNumberLimit
                ' Both the IsLimitOn/Limit pair and the LimitOn/LimitValue pair are copied, as
                ' separate fields.
                .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                .Limit = source.BoxNumberLimit.Limit
                .LimitOn = source.BoxNumberLimit.LimitOn
                .LimitValue = source.BoxNumberLimit.LimitValue
            End With
            '2011.04.25 ボックス登録枚数制限	End

        End With

        Return dest
    End Function

    ''' <summary>
    ''' Copies the counter type and count into dest, creating it when Nothing; ByRef lets a Nothing
    ''' variable receive the new object.
    ''' </summary>
    Public Shared Function ConvertTypeCounter(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter
        If dest Is Nothing Then
            dest = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter
        End If

        With dest
            'カウンタタイプ
            .CounterType = source.CounterType

            'カウント値
            .Count = source.Count
        End With
        Return dest
    End Function

    ''' <summary>
    ''' Copies the size code and count into dest, creating it when Nothing, the same way as the type
    ''' counter conversion.
    ''' </summary>
    Public Shared Function ConvertSizeCounter(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter
        If dest Is Nothing Then
            dest = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter
        End If

    With dest
      'SizeCode
      .SizeCode = source.SizeCode

      'カウント値
      .Count = source.Count
    End With
    Return dest
  End Function

End Class
End Namespace
