' Converts user-authentication data from the V401 object model into the V30 object model.
' CreateCollection builds a new V30 collection from every source item, while MoveCollection
' overwrites chosen entries of an existing V30 collection in place. Both send each item through
' ConvertItem, which hands the settings block to ConvertAuthUserSetting and each counter to
' ConvertTypeCounter or ConvertSizeCounter. The Convert helpers share one pattern: given Nothing
' as the destination they create a V30 object, otherwise they fill the one passed in, and they
' return it. Every member is Shared and no state is kept between calls.
Imports  DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine

Namespace V401toV30.UserAuth
Public Class CUser

#Region "【V401 To V30】"

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 新オブジェクトを生成する（V401->V30）
    ''' </summary>
    ''' <param name="sourceList">コピー元コレクション</param>
    ''' --------------------------------------------------------------------------------
    Public Shared Function CreateCollection( _
        ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfoCollection) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfoCollection

        Dim destList As New DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfoCollection
        Dim objItem As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfo

        ' Each source item gives exactly one entry, so the result's Count equals sourceList's
        ' Count. A Nothing item in sourceList adds a Nothing entry, because ConvertItem returns
        ' Nothing for it. A Nothing sourceList makes For Each throw.
        For Each objItem In sourceList
            ' Passing Nothing as the destination makes ConvertItem allocate a fresh V30 item for
            ' each source item.
            destList.Add(CUser.ConvertItem(objItem, Nothing))
        Next

        Return destList
    End Function


    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' コレクションを移送する（V401->V30）
    ''' </summary>
    ''' <param name="sourceList">移送元</param>
    ''' <param name="destList">移送先</param>
    ''' <param name="intStartIndex">移送先開始インデックス</param>
    ''' <returns>処理件数</returns>
    ''' --------------------------------------------------------------------------------
    Public Shared Function MoveCollection( _
        ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfoCollection, _
        ByRef destList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfoCollection, _
        ByVal intStartIndex As Integer) As Integer

        ' Grows by one slot per matching destination entry. It stays Nothing when no entry
        ' matches, and the guard on intArrayCnt below keeps it from being read then.
        Dim arrExecuteIndex() As Int32 = Nothing    ' 実行対象インデックスリスト
        Dim i As Int32 = Nothing                    ' Loop用
        Dim intArrayCnt As Int32 = 0                ' 配列要素数
        Dim intExecCnt As Int32 = 0                 ' 実行数

        ' 移送先での該当データのインデックスを抽出する
        With destList
            ' When intStartIndex is beyond the last index, nothing is
            ' scanned and 0 is returned.
            If (intStartIndex <= (.Count - 1)) Then
                ' Collects the positions of NEW or UPDATE entries from intStartIndex onward.
                ' Example: Count 5, start 2, flags at 2, 3 and 4 being NEW, other and UPDATE gives
                ' arrExecuteIndex {2, 4} and intArrayCnt 2.
                For i = intStartIndex To (.Count - 1)
                    Select Case .Item(i).EditFlag
                        Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.NEW _
                           , DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.UPDATE
                            ' Preserve keeps the indices already stored while the array is
                            ' enlarged to hold one more.
                            ReDim Preserve arrExecuteIndex(intArrayCnt)
                            arrExecuteIndex(intArrayCnt) = i
                            intArrayCnt += 1
                    End Select
                Next


                If 0 < intArrayCnt Then
                    ' 該当データがある場合のみ処理続行
                    Dim objParam As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfo

                    ' Pairing is by position. The nth source item flagged NEW, UPDATE or NOENTRY
                    ' is written into the nth flagged destination entry. Such source items
                    ' beyond the flagged entries are not written.
                    For Each objParam In sourceList
                        ' Source items with any other flag are skipped and use up no destination
                        ' slot. The source side also accepts NOENTRY, although the destination
                        ' scan matches only NEW and UPDATE.
                        Select Case objParam.EditFlag
                            Case DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.NEW _
                               , DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.UPDATE _
                               , DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.NOENTRY

                                ' 登録、更新は取り込みを行う
                                If intExecCnt >= intArrayCnt Then Exit For
                                ' The destination entry is changed in place, so the return value
                                ' is not needed. Its AuthUserSetting is replaced with a newly
                                ' built object, and its EditFlag is taken from the source item.
                                Call CUser.ConvertItem(objParam, .Item(arrExecuteIndex(intExecCnt)))

                                intExecCnt += 1
                        End Select
                    Next

                End If

            End If

        End With

        ' Number of destination entries overwritten, from 0 to intArrayCnt. Example: three
        ' qualifying source items against two flagged entries returns 2.
        Return intExecCnt
    End Function


    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' ユーザー情報
    ''' </summary>
    ''' <param name="Source">[IN]変換元（V401）</param>
    ''' <param name="Dest">[I/O]新オブジェクト</param>
    ''' <returns>変換後オブジェクト</returns>
    ''' --------------------------------------------------------------------------------
    Public Shared Function ConvertItem( _
        ByVal Source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfo, _
        ByVal Dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfo) _
        As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfo

        ' A Nothing source returns Nothing and leaves Dest untouched.
        If (Source Is Nothing) Then Return Nothing
        ' Dest is ByVal, so a newly created object reaches the caller only through the return
        ' value.
        If (Dest Is Nothing) Then Dest = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfo

        With Dest
            ' A new V30 settings object is always built here, because Nothing is passed, and it
            ' replaces any existing one on Dest. Source.AuthUserSetting is dereferenced, so it
            ' must not be Nothing.
            .AuthUserSetting = CUser.ConvertAuthUserSetting(Source.AuthUserSetting, Nothing)
            ' The counters and the refer-licence block are converted only when the source has an
            ' AuthCounter. Otherwise Dest.AuthCounter is not assigned here, but EditFlag and
            ' IsExecuteCounterClear are still set.
            If Not Source.AuthCounter Is Nothing Then
                .AuthCounter = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CAuthCounter
                With .AuthCounter
                    .AuthNo = Source.AuthCounter.AuthNo
                    .UserType = Source.AuthCounter.UserType
                    Dim intIndex As Integer = 0
                    ' Each counter list is created anew, so an in-place conversion replaces the
                    ' old counters instead of appending to them. Every source list must be
                    ' non-Nothing for its Count to be read.
                    .TotalCounterList = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounterCollection
                    ' For an empty source list the loop runs 0 To -1, which runs no times and
                    ' leaves an empty list.
                    For intIndex = 0 To Source.AuthCounter.TotalCounterList.Count - 1
                        .TotalCounterList.Add(CUser.ConvertTypeCounter(Source.AuthCounter.TotalCounterList(intIndex), Nothing))
                    Next
                    .CopyCounterList = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounterCollection
                    For intIndex = 0 To Source.AuthCounter.CopyCounterList.Count - 1
                        .CopyCounterList.Add(CUser.ConvertTypeCounter(Source.AuthCounter.CopyCounterList(intIndex), Nothing))
                    Next
                    .PrintCounterList = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounterCollection
                    For intIndex = 0 To Source.AuthCounter.PrintCounterList.Count - 1
                        .PrintCounterList.Add(CUser.ConvertTypeCounter(Source.AuthCounter.PrintCounterList(intIndex), Nothing))
                    Next
                    .ScanFaxCounterList = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounterCollection
                    For intIndex = 0 To Source.AuthCounter.ScanFaxCounterList.Count - 1
                        .ScanFaxCounterList.Add(CUser.ConvertTypeCounter(Source.AuthCounter.ScanFaxCounterList(intIndex), Nothing))
                    Next
                    .TotalSizeCounterList = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounterCollection
                    For intIndex = 0 To Source.AuthCounter.TotalSizeCounterList.Count - 1
                        .TotalSizeCounterList.Add(CUser.ConvertSizeCounter(Source.AuthCounter.TotalSizeCounterList(intIndex), Nothing))
                    Next
                End With

                ' 20110603「参照ライセンス」項目の追加 -------------
                ' 参照許可レベル設定
                With .AuthUserSetting.ReferLicence.ReferLevelSetting
                    ' This dereferences ReferLicence.ReferLevelSetting on both the source and the
                    ' newly built settings object, so each must be non-Nothing. It runs only
                    ' inside the AuthCounter branch.
                    .IsEnableReferLevel = Source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                    .ReferLevel = Source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                End With

                '参照許可グループ設定
                Dim ReferGroup As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CUserReferLicenceGroup
                With .AuthUserSetting.ReferLicence.ReferGroupSetting
                    ' Twenty groups are generated rather than copied from the source, numbered
                    ' with the strings "1" through "20", and appended to the settings object's
                    ' ReferGroupList.
                    For i As Integer = 1 To 20
                        ReferGroup = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CUserReferLicenceGroup
                        ReferGroup.ReferGroupNo = i.ToString
                        .ReferGroupList.Add(ReferGroup)
                    Next
                End With

                ' ---------------------------------------------------
            End If
            ' The flag is mapped through Common.CCommon.GetEditFlag because the V401 and V30
            ' EEditFlag enums are separate types.
            .EditFlag = Common.CCommon.GetEditFlag(Source.EditFlag)
            .IsExecuteCounterClear = Source.IsExecuteCounterClear
        End With


        ' Returns the caller's object if one was passed in, otherwise the one created above.
        Return Dest
    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' ユーザー認証ユーザー設定情報
    ''' </summary>
    ''' <param name="objV401AuthUserSetting">[IN]変換元（V401）</param>
    ''' <param name="objV30AuthUserSetting">[I/O]新オブジェクト</param>
    ''' <returns>変換後オブジェクト</returns>
    ''' --------------------------------------------------------------------------------
    Public Shared Function ConvertAuthUserSetting(ByVal objV401AuthUserSetting As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CAuthUserSetting, ByRef objV30AuthUserSetting As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting
        ' The parameter is ByRef, so a newly created object is also written back to the caller's
        ' variable. ConvertItem passes a literal Nothing, so there only the return value carries
        ' it.
        If objV30AuthUserSetting Is Nothing Then
            objV30AuthUserSetting = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting
        End If

        With objV30AuthUserSetting
            ' Each field is copied one by one from the source. A Nothing objV401AuthUserSetting
            ' throws on this first access.
            .AuthNo = objV401AuthUserSetting.AuthNo
            .UserType = objV401AuthUserSetting.UserType
            .Address = objV401AuthUserSetting.Address
            .UserName = objV401AuthUserSetting.UserName
            .OverWritePassword = objV401AuthUserSetting.OverWritePassword
            .Password = objV401AuthUserSetting.Password
            .TargetTrackType = objV401AuthUserSetting.TargetTrackType
            .TrackID = objV401AuthUserSetting.TrackID
            .TrackName = objV401AuthUserSetting.TrackName
            ' The nested blocks are filled into the V30 object's existing sub-objects, which are
            ' not created here. Each sub-object must already be non-Nothing on both sides.
            With .FunctionLimit
                .IsEnablePrint = objV401AuthUserSetting.FunctionLimit.IsEnablePrint
                .IsEnableScan = objV401AuthUserSetting.FunctionLimit.IsEnableScan
                .IsEnablePrintSend = objV401AuthUserSetting.FunctionLimit.IsEnablePrintSend
                .IsEnableCopy = objV401AuthUserSetting.FunctionLimit.IsEnableCopy
                .IsEnableFaxSend = objV401AuthUserSetting.FunctionLimit.IsEnableFaxSend
                .IsEnableBox = objV401AuthUserSetting.FunctionLimit.IsEnableBox
            End With
            With .TotalPrint
                .Limit = objV401AuthUserSetting.TotalPrint.Limit
                .IsLimitOn = objV401AuthUserSetting.TotalPrint.IsLimitOn
            End With
            With .BwPrint
                .IsLimitOn = objV401AuthUserSetting.BwPrint.IsLimitOn
                .IsPrint = objV401AuthUserSetting.BwPrint.IsPrint
                .Limit = objV401AuthUserSetting.BwPrint.Limit
            End With
            With .ColorPrint
                .IsLimitOn = objV401AuthUserSetting.ColorPrint.IsLimitOn
                .IsPrint = objV401AuthUserSetting.ColorPrint.IsPrint
                .Limit = objV401AuthUserSetting.ColorPrint.Limit
            End With
            With .ColorSend
                .IsSend = objV401AuthUserSetting.ColorSend.IsSend
            End With
            ' Both pairs are copied, IsLimitOn with Limit and LimitOn with LimitValue, so neither
            ' side is derived from the other.
            With .BoxNumberLimit
                .IsLimitOn = objV401AuthUserSetting.BoxNumberLimit.IsLimitOn
                .Limit = objV401AuthUserSetting.BoxNumberLimit.Limit
                .LimitOn = objV401AuthUserSetting.BoxNumberLimit.LimitOn
                .LimitValue = objV401AuthUserSetting.BoxNumberLimit.LimitValue
            End With
        End With

        Return objV30AuthUserSetting
    End Function


    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' タイプカウンター
    ''' </summary>
    ''' <param name="objV401UserTypeCounter">[IN]変換元（V401）</param>
    ''' <param name="objV30UserTypeCounter">[I/O]新オブジェクト</param>
    ''' <returns>変換後オブジェクト</returns>
    ''' --------------------------------------------------------------------------------
    Public Shared Function ConvertTypeCounter(ByVal objV401UserTypeCounter As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter, ByRef objV30UserTypeCounter As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter
        ' Same ByRef pattern as ConvertAuthUserSetting: a new object is created only when the
        ' caller passes Nothing.
        If objV30UserTypeCounter Is Nothing Then
            objV30UserTypeCounter = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter
        End If

        With objV30UserTypeCounter
            ' Only the counter type and its count are carried across. A Nothing source counter
            ' throws here.
            .CounterType = objV401UserTypeCounter.CounterType
            .Count = objV401UserTypeCounter.Count
        End With

        Return objV30UserTypeCounter
    End Function


    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' サイズカウンター
    ''' </summary>
    ''' <param name="objV401UserSizeCounter">[IN]変換元（V401）</param>
    ''' <param name="objV30UserSizeCounter">[I/O]新オブジェクト</param>
    ''' <returns>変換後オブジェクト</returns>
    ''' --------------------------------------------------------------------------------
    Public Shared Function ConvertSizeCounter(ByVal objV401UserSizeCounter As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter, ByRef objV30UserSizeCounter As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter
        ' Same ByRef pattern: a new V30 size counter is created only when the caller passes
        ' Nothing.
        If objV30UserSizeCounter Is Nothing Then
            objV30UserSizeCounter = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter
        End If

        With objV30UserSizeCounter
            ' Size code and count are the only fields copied. A Nothing source entry throws here.
            .SizeCode = objV401UserSizeCounter.SizeCode
            .Count = objV401UserSizeCounter.Count
        End With

        Return objV30UserSizeCounter
    End Function

#End Region


End Class
End Namespace
