' Converts user authentication records from the V32 data model into the V34 model.
' CreateCollection builds a new V34 collection from every source item. MoveCollection instead
' writes converted data into existing V34 items whose edit flag is Add or Modify. Both hand each
' item to ConvertItem, which copies the auth user setting through ConvertAuthUserSetting, rebuilds
' every counter list through ConvertTypeCounter and ConvertSizeCounter, and maps the edit flag
' through CCommon.GetEditFlag. All members are Shared and keep no state between calls.
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V32toV34.Common
Imports V32 = DRADEVIO.bt.psa.v3.DataObjectV32
Imports V34 = DRADEVIO.bt.psa.v4.DataObjectV34

Namespace V32toV34.UserAuth
    '''----------------------------------------------------------------------
    ''' <summary>User情報データコンバートクラス</summary>
    '''----------------------------------------------------------------------
    Public Class CUser

        '''----------------------------------------------------------------------
        ''' <summary>
        '''     複製された新しいデータをコレクションに追加します。<br/>
        ''' </summary>
        ''' <param name="sourceList">変換元コレクション</param>
        ''' <returns>第4世代形式のUserInfoデータコレクション</returns>
        '''----------------------------------------------------------------------
        Public Shared Function CreateCollection(ByVal sourceList As V32.Device.UserAuth.CUserInfoCollection) As V34.Device.UserAuth.CUserInfoCollection

            ' データコレクション構築
            Dim objResult As New V34.Device.UserAuth.CUserInfoCollection

            ' 各要素の作成＆データコピー
            For Each objSourceData As CUserInfo In sourceList
                ' Passing Nothing as the destination makes ConvertItem allocate a fresh V34 item.
                ' Every source item is converted whatever its edit flag, so the result has the
                ' same count as the source, and a Nothing source item is added as Nothing.
                objResult.Add(CUser.ConvertItem(objSourceData, Nothing))
            Next

            CreateCollection = objResult
        End Function

        '''----------------------------------------------------------------------
        ''' <summary>
        '''     コレクションをコピーします。<br/>
        ''' </summary>
        ''' <param name="sourceList">変換元コレクション</param>
        ''' <param name="destList">変換先コレクション</param>
        ''' <param name="intStartIndex">変換先コレクションの開始インデックス</param>
        ''' <returns>複製件数</returns>
        '''----------------------------------------------------------------------
        Public Shared Function MoveCollection(ByVal sourceList As V32.Device.UserAuth.CUserInfoCollection, _
                                              ByRef destList As V34.Device.UserAuth.CUserInfoCollection, _
                                              ByVal intStartIndex As Integer) As Integer

            ' 戻り値
            Dim intResult As Integer
            ' arrIndex records the destination positions that may be overwritten. It starts as
            ' Nothing and grows by one element per eligible slot through ReDim Preserve.
            Dim arrIndex() As Integer = Nothing
            ' intIdx is the number of eligible slots found, and also the next free position in
            ' arrIndex.
            Dim intIdx As Integer = 0
            ' intDestNo counts the slots already filled and becomes the return value.
            Dim intDestNo As Integer = 0
            ' The items inside destList are modified in place; the collection reference itself is
            ' never replaced.
            With destList
                ' When the start index is above Count - 1, no slots are scanned and the method
                ' returns 0 without touching destList.
                If intStartIndex <= .Count - 1 Then
                    ' Example: with Count 5 and start 2, where slot 2 is Add, slot 3 has some
                    ' other flag and slot 4 is Modify, arrIndex becomes {2, 4} and intIdx becomes
                    ' 2.
                    For i As Integer = intStartIndex To .Count - 1
                        ' Only slots flagged Add or Modify become targets. Every other slot is
                        ' skipped and keeps its current data.
                        Select Case .Item(i).EditFlag
                            Case V34.Device.Common.CEnumDefine.EEditFlag.Add, _
                                 V34.Device.Common.CEnumDefine.EEditFlag.Modify
                                ' 有効な要素であることを示す為、インデックス情報を記録
                                ReDim Preserve arrIndex(intIdx)
                                arrIndex(intIdx) = i
                                intIdx += 1
                        End Select
                    Next
                    ' コピー処理
                    If intIdx > 0 Then
                        ' Sources and eligible slots are paired in order: the first eligible
                        ' source fills arrIndex(0), the next fills arrIndex(1), and so on.
                        For Each objSource As CUserInfo In sourceList
                            Select Case objSource.EditFlag
                                ' Sources flagged none, Add or Modify are copied. A source with
                                ' any other flag is skipped and does not use up a slot.
                                Case V32.Device.Common.CEnumDefine.EEditFlag.none, _
                                     V32.Device.Common.CEnumDefine.EEditFlag.Add, _
                                     V32.Device.Common.CEnumDefine.EEditFlag.Modify
                                    ' Copying stops once every eligible slot is filled, so the
                                    ' count returned is the smaller of eligible sources and
                                    ' eligible slots. For example, 3 eligible sources and 2
                                    ' eligible slots return 2.
                                    If intDestNo >= intIdx Then Exit For
                                    ' The return value is not needed here because ConvertItem
                                    ' fills the existing destination object in place.
                                    ConvertItem(objSource, .Item(arrIndex(intDestNo)))
                                    intDestNo += 1
                            End Select
                        Next
                    End If
                End If
            End With

            ' 戻り値設定
            intResult = intDestNo

            MoveCollection = intResult
        End Function

        '''----------------------------------------------------------------------
        ''' <summary>
        '''     要素をコピーします。<br/>
        ''' </summary>
        ''' <param name="source">変換元オブジェクト</param>
        ''' <param name="dest">変換先オブジェクト</param>
        ''' <returns>変換先オブジェクト</returns>
        '''----------------------------------------------------------------------
        Public Shared Function ConvertItem(ByVal source As CUserInfo, _
                                           ByVal dest As V34.Device.UserAuth.CUserInfo) As V34.Device.UserAuth.CUserInfo
            ' A Nothing source yields Nothing and allocates no object.
            If source Is Nothing Then Return Nothing
            ' When a destination is supplied, it is filled in place. Any fields this method does
            ' not assign keep their previous values.
            If dest Is Nothing Then dest = New V34.Device.UserAuth.CUserInfo()

            Dim intIndex As Integer
            With dest
                ' AuthUserSetting
                If source.AuthUserSetting IsNot Nothing Then
                    ' Nothing is passed as the target, so a new V34 AuthUserSetting replaces
                    ' whatever the destination held. Any earlier refer-licence data on that object
                    ' is dropped along with it.
                    .AuthUserSetting = CUser.ConvertAuthUserSetting(source.AuthUserSetting, Nothing)
                End If
                ' AuthCounter
                If Not (source.AuthCounter Is Nothing) Then
                    ' A new counter object replaces the existing one. When the source AuthCounter
                    ' is Nothing, the destination's AuthCounter is left as it was.
                    .AuthCounter = New V34.Device.UserAuth.Parameter.CAuthCounter
                    With .AuthCounter
                        .AuthNo = source.AuthCounter.AuthNo
                        .UserType = source.AuthCounter.UserType
                        ' TotalCounterList
                        intIndex = 0
                        ' Each list is recreated empty and then filled in source order, so its
                        ' length matches the source list. The source lists are read by Count and
                        ' index, so each must be non-null.
                        .TotalCounterList = New V34.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intIndex = 0 To source.AuthCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(CUser.ConvertTypeCounter(source.AuthCounter.TotalCounterList(intIndex), Nothing))
                        Next
                        ' CopyCounterList
                        .CopyCounterList = New V34.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intIndex = 0 To source.AuthCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(CUser.ConvertTypeCounter(source.AuthCounter.CopyCounterList(intIndex), Nothing))
                        Next
                        ' PrintCounterList
                        .PrintCounterList = New V34.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intIndex = 0 To source.AuthCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(CUser.ConvertTypeCounter(source.AuthCounter.PrintCounterList(intIndex), Nothing))
                        Next
                        ' ScanFaxCounterList
                        .ScanFaxCounterList = New V34.Device.UserAuth.Parameter.CTypeCounterCollection
                        For intIndex = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(CUser.ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(intIndex), Nothing))
                        Next
                        ' TotalSizeCounterList
                        .TotalSizeCounterList = New V34.Device.UserAuth.Parameter.CSizeCounterCollection
                        For intIndex = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(CUser.ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(intIndex), Nothing))
                        Next
                    End With
                End If
                ' This block runs under the same condition as the step that replaced
                ' AuthUserSetting above. It therefore always works on that newly created object.
                If source.AuthUserSetting IsNot Nothing Then
                    ' ReferLicence
                    ' ReferLevelSetting
                    With .AuthUserSetting.ReferLicence.ReferLevelSetting
                        ' The refer level values come from the source setting's own ReferLicence.
                        ' This requires both sides to have their ReferLicence and
                        ' ReferLevelSetting objects present.
                        .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                        .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                    End With
                    ' ReferGroupSetting
                    ' ReferGroupListの項目を追加する
                    With .AuthUserSetting.ReferLicence.ReferGroupSetting
                        ' Twenty entries are appended, numbered with the strings "1" through "20".
                        ' No group data is taken from the source; only the numbering is set.
                        For i As Integer = 1 To 20
                            Dim CUR As New V34.Device.UserAuth.Parameter.CUserReferLicenceGroup
                            CUR.ReferGroupNo = i.ToString
                            .ReferGroupList.Add(CUR)
                        Next

                    End With
                End If


                ' Common
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)
                ' The edit flag and the counter-clear flag are set even when both AuthUserSetting
                ' and AuthCounter were Nothing in the source.
                .IsExecuteCounterClear = source.IsExecuteCounterClear

            End With

            ' The returned object is the same instance that was filled, whether it was supplied by
            ' the caller or created here.
            ConvertItem = dest
        End Function

        '''----------------------------------------------------------------------
        ''' <summary>
        ''' AuthUserSetting(使用可能数制限設定)のデータをコピーする<br />
        ''' </summary>
        ''' <param name="objV32AuthUserSetting">[IN]コピー元オブジェクト</param>
        ''' <param name="objV34AuthUserSetting">[OUT]コピー先オブジェクト</param>
        ''' <returns>コピー後のオブジェクト</returns>
        '''----------------------------------------------------------------------
        Public Shared Function ConvertAuthUserSetting(ByVal objV32AuthUserSetting As CAuthUserSetting, _
                                                      ByRef objV34AuthUserSetting As V34.Device.UserAuth.Parameter.CAuthUserSetting _
                                                      ) As V34.Device.UserAuth.Parameter.CAuthUserSetting

            ' The parameter is ByRef, so a caller that passes a variable holding Nothing gets the
            ' new object in that variable as well as in the return value. The V32 argument is not
            ' checked and must be non-null.
            If objV34AuthUserSetting Is Nothing Then objV34AuthUserSetting = New V34.Device.UserAuth.Parameter.CAuthUserSetting

            With objV34AuthUserSetting
                ' Scalar fields are copied one to one, including Password and OverWritePassword,
                ' with no transformation.
                .AuthNo = objV32AuthUserSetting.AuthNo
                .UserType = objV32AuthUserSetting.UserType
                .Address = objV32AuthUserSetting.Address
                .UserName = objV32AuthUserSetting.UserName
                .OverWritePassword = objV32AuthUserSetting.OverWritePassword
                .Password = objV32AuthUserSetting.Password
                .TargetTrackType = objV32AuthUserSetting.TargetTrackType
                .TrackID = objV32AuthUserSetting.TrackID
                .TrackName = objV32AuthUserSetting.TrackName
                ' CFunctionLimit
                With .FunctionLimit
                    ' The nested destination objects (FunctionLimit, TotalPrint and the others)
                    ' are filled in place, not created. Both sides must already have them.
                    .IsEnablePrint = objV32AuthUserSetting.FunctionLimit.IsEnablePrint
                    .IsEnableScan = objV32AuthUserSetting.FunctionLimit.IsEnableScan
                    .IsEnablePrintSend = objV32AuthUserSetting.FunctionLimit.IsEnablePrintSend
                    .IsEnableCopy = objV32AuthUserSetting.FunctionLimit.IsEnableCopy
                    .IsEnableFaxSend = objV32AuthUserSetting.FunctionLimit.IsEnableFaxSend
                    .IsEnableBox = objV32AuthUserSetting.FunctionLimit.IsEnableBox
                    .IsEnableScanToUsb = objV32AuthUserSetting.FunctionLimit.IsEnableScanToUsb
                End With
                ' CTotalPrint
                With .TotalPrint
                    ' The total print limit and its on/off switch are carried over unchanged.
                    .Limit = objV32AuthUserSetting.TotalPrint.Limit
                    .IsLimitOn = objV32AuthUserSetting.TotalPrint.IsLimitOn
                End With
                ' CBwPrint
                With .BwPrint
                    ' The black-and-white and colour print sections each copy three values: the
                    ' limit switch, the print permission and the limit.
                    .IsLimitOn = objV32AuthUserSetting.BwPrint.IsLimitOn
                    .IsPrint = objV32AuthUserSetting.BwPrint.IsPrint
                    .Limit = objV32AuthUserSetting.BwPrint.Limit
                End With
                ' CColorPrint
                With .ColorPrint
                    .IsLimitOn = objV32AuthUserSetting.ColorPrint.IsLimitOn
                    .IsPrint = objV32AuthUserSetting.ColorPrint.IsPrint
                    .Limit = objV32AuthUserSetting.ColorPrint.Limit
                End With
                ' CUserColorSend
                With .ColorSend
                    ' Only the send permission exists for colour send, so only that value is
                    ' copied.
                    .IsSend = objV32AuthUserSetting.ColorSend.IsSend
                End With
                ' CUserBoxLimit
                With .BoxNumberLimit
                    ' Both the IsLimitOn/Limit pair and the LimitOn/LimitValue pair are copied as
                    ' separate fields; neither pair is derived from the other.
                    .IsLimitOn = objV32AuthUserSetting.BoxNumberLimit.IsLimitOn
                    .Limit = objV32AuthUserSetting.BoxNumberLimit.Limit
                    .LimitOn = objV32AuthUserSetting.BoxNumberLimit.LimitOn
                    .LimitValue = objV32AuthUserSetting.BoxNumberLimit.LimitValue
                End With

            End With

            Return objV34AuthUserSetting
        End Function

        '''----------------------------------------------------------------------
        ''' <summary>
        ''' TypeCounter(用紙別枚数)のデータをコピーする<br />
        ''' </summary>
        ''' <param name="objV32UserTypeCounter">[IN]コピー元オブジェクト</param>
        ''' <returns>コピー後のオブジェクト</returns>
        ''' <param name="objV34UserTypeCounter">[OUT]コピー先オブジェクト</param>
        '''----------------------------------------------------------------------
        Public Shared Function ConvertTypeCounter(ByVal objV32UserTypeCounter As CTypeCounter, _
                                                  ByRef objV34UserTypeCounter As V34.Device.UserAuth.Parameter.CTypeCounter _
                                                  ) As V34.Device.UserAuth.Parameter.CTypeCounter

            ' This follows the same ByRef pattern as ConvertAuthUserSetting. ConvertItem always
            ' passes Nothing, so a new counter is created for each list entry.
            If objV34UserTypeCounter Is Nothing Then objV34UserTypeCounter = New V34.Device.UserAuth.Parameter.CTypeCounter

            With objV34UserTypeCounter
                ' Only the counter type and its count are carried over.
                .CounterType = objV32UserTypeCounter.CounterType
                .Count = objV32UserTypeCounter.Count

            End With

            Return objV34UserTypeCounter
        End Function

        '''----------------------------------------------------------------------
        ''' <summary>
        ''' SizeCounter(用紙別枚数)のデータをコピーする<br />
        ''' </summary>
        ''' <param name="objV32UserSizeCounter">[IN]コピー元オブジェクト</param>
        ''' <returns>コピー後のオブジェクト</returns>
        ''' <param name="objV34UserSizeCounter">[OUT]コピー先オブジェクト</param>
        '''----------------------------------------------------------------------
        Public Shared Function ConvertSizeCounter(ByVal objV32UserSizeCounter As CSizeCounter, _
                                                  ByRef objV34UserSizeCounter As V34.Device.UserAuth.Parameter.CSizeCounter _
                                                  ) As V34.Device.UserAuth.Parameter.CSizeCounter

            ' Same pattern as above: a new size counter is created whenever the target is Nothing.
            If objV34UserSizeCounter Is Nothing Then objV34UserSizeCounter = New V34.Device.UserAuth.Parameter.CSizeCounter

            With objV34UserSizeCounter
                ' The size code and its count are copied unchanged; the source object must be
                ' non-null.
                .SizeCode = objV32UserSizeCounter.SizeCode
                .Count = objV32UserSizeCounter.Count
            End With

            Return objV34UserSizeCounter
        End Function

    End Class

End Namespace
