' Converts user-authentication records from the V34 data objects to the V322 data objects.
' CreateCollection builds a fresh V322 list, while MoveCollection writes converted values into
' entries already in a V322 list that are marked for update or delete. Both paths send each record
' through ConvertItem. ConvertItem in turn relies on ConvertAuthUserSetting, ConvertTypeCounter
' and ConvertSizeCounter for the nested parts. Every member is Shared and keeps no state between
' calls, so the functions can be called in any order.
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter

Namespace V34toV322.UserAuth

    ''' <summary>
    ''' CUser
    '''  UserAuthモジュール User変換処理  
    ''' </summary>
    ''' <remarks></remarks>
#Region "<更新履歴>"

    ''' <更新履歴>
    ''' <para>2011.08.12 V15.02:Ver1.51との差分(01.02.03.02)を取り込む</para>
    ''' <para></para>
    ''' </更新履歴>

#End Region
    '>>>2011.08.12
    Public Class CUser


#Region "CreateCollection"
        ''' <summary>
        ''' Userの情報をコレクションに変換する。(通常用) 
        ''' </summary>
        ''' <param name="sourceList">変換対象とするUserの情報</param>
        ''' <returns>変換したコレクション</returns>
        ''' <remarks>CUser.CreateCollction(list)</remarks>      
        ''' <history>
        ''' 2011/08/12   (01.02.03.02)　作成<br/>
        '''  </history>
        Public Shared Function CreateCollection(ByVal sourceList As DataObjectV34.Device.UserAuth.CUserInfoCollection) As DataObjectV322.Device.UserAuth.CUserInfoCollection

            '----------------------
            'コレクション作成
            '----------------------
            Dim retList As New DataObjectV322.Device.UserAuth.CUserInfoCollection
            Dim source As DataObjectV34.Device.UserAuth.CUserInfo

            ' Keeps the source order, one output entry per source entry; an empty source list
            ' gives an empty collection.
            For Each source In sourceList
                ' Passing Nothing makes ConvertItem build a new V322 instance; a Nothing source
                ' entry makes ConvertItem return Nothing, and that is what gets added.
                retList.Add(CUser.ConvertItem(source, Nothing))

            Next

            ' The new collection shares no objects with the source, because every nested part is
            ' created fresh during conversion.
            Return retList

        End Function 'CreateCollection(Collection)
#End Region


#Region "MoveCollection"
        ''' <summary>
        ''' UserInfo情報のコレクションを重複を避けつつデータを移行する(全編集項目対応用) 
        ''' </summary>
        ''' <param name="sourceList">変換対象とするUserInfo情報</param>
        ''' <param name="destList">データ項目移行先の値を格納したUserInfo情報</param>
        ''' <param name="intStartIndex">作成元データの開始インデックス番号</param>
        ''' <returns>処理件数</returns>
        ''' <remarks>CUser.MoveCollection(list, destList, 0)</remarks>      
        ''' <history>
        ''' 2011/08/12   (01.02.03.02)　作成<br/>
        ''' </history>
        Public Shared Function MoveCollection(ByVal sourceList As DataObjectV34.Device.UserAuth.CUserInfoCollection, _
                                                       ByRef destList As DataObjectV322.Device.UserAuth.CUserInfoCollection, _
                                                       ByVal intStartIndex As Integer) As Integer

            '----------------------
            '移行用インデックス保持変数
            '----------------------
            Dim int_Index() As Integer = Nothing
            ' Number of destination slots found, which is also the length of int_Index.
            Dim l_intCreateCount As Integer = 0 '作成件数カウント
            ' Number of source entries written into slots; it also serves as the next int_Index
            ' position to fill.
            Dim l_intMoveCount As Integer = 0   '移行件数カウント
            Dim i As Integer

            '----------------------
            '移行先IDインデックス取得
            '----------------------
            With destList
                ' This block only runs when at least one entry lies at or after intStartIndex;
                ' with 5 entries, a start of 4 proceeds, but a start of 5 returns 0 without
                ' changing anything.
                If intStartIndex < .Count Then
                    ' Only destination entries flagged Update or Delete become targets, so entries
                    ' with other flags are never overwritten.
                    For i = intStartIndex To .Count - 1
                        '取り出した項目で分岐
                        Select Case (.Item(i).EditFlag)

                            Case CEnumDefine.EEditFlag.Update, CEnumDefine.EEditFlag.Delete
                                '該当インデックス番号を保存
                                ReDim Preserve int_Index(l_intCreateCount)
                                ' Example: with six entries, a start of 2, and flags Update,
                                ' another flag, Delete, Update at 2 to 5, int_Index becomes [2, 4,
                                ' 5] and the create count 3.
                                int_Index(l_intCreateCount) = i
                                '作成件数加算
                                l_intCreateCount += 1

                        End Select
                    Next i

                    '1件以上なら
                    If l_intCreateCount > 0 Then

                        ' A source entry with any other flag is skipped and does not use up a
                        ' slot.
                        Dim sourceItem As DataObjectV34.Device.UserAuth.CUserInfo

                        'データ項目の移行
                        '移行元データオブジェクトの件数分ループ
                        For Each sourceItem In sourceList

                            '取り出した項目で分岐
                            Select Case sourceItem.EditFlag

                                ' NONE counts here but not on the destination side. The nth
                                ' matching source entry is written into the nth collected slot.
                                ' Matching source entries beyond the slots are not written.
                                Case DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Update, DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Delete, DataObjectV34.Device.Common.CEnumDefine.EEditFlag.NONE

                                    '移行元データを、インデックス番号を基に移行先へ移す
                                    If l_intMoveCount >= l_intCreateCount Then Exit For
                                    ' ConvertItem writes into the existing destination object in
                                    ' place, so destList itself is never reassigned even though it
                                    ' is passed ByRef. Continuing the example, source flags NONE,
                                    ' Update, Delete, Update fill slots 2, 4 and 5, and the fourth
                                    ' entry triggers Exit For.
                                    Call ConvertItem(sourceItem, destList.Item(int_Index(l_intMoveCount)))

                                    l_intMoveCount += 1

                            End Select

                        Next

                    End If
                End If
            End With
            ' The result is 0 when the start index is past the end or when no slot or matching
            ' source entry exists; otherwise it is the smaller of the slot count and the
            ' matching-source count.
            Return l_intMoveCount		    '処理件数を返す
        End Function
#End Region

#Region "ConvertItem"
        ''' <summary>
        ''' CUserInfoデータを変換する。 
        ''' </summary>
        ''' <param name="source">変換対象とするCUserInfoインスタンス</param>
        ''' <param name="dest">変換後のCUserInfoインスタンス</param>
        ''' <returns>変換したCUserInfoインスタンス</returns>
        ''' <remarks>CUser.ConvertItem(source, dest)</remarks>      
        ''' <history>
        ''' 2011/08/12   (01.02.03.02)　作成<br/>
        ''' </history>
        Public Shared Function ConvertItem(ByVal source As DataObjectV34.Device.UserAuth.CUserInfo, _
                                              ByVal dest As DataObjectV322.Device.UserAuth.CUserInfo) _
                                            As DataObjectV322.Device.UserAuth.CUserInfo


            ' With a Nothing source, a given dest is returned as Nothing rather than left as it
            ' was.
            If (source Is Nothing) Then
                Return Nothing
            End If

            ' When dest is given, its existing AuthCounter, refer settings and other fields not
            ' assigned below are kept.
            If (dest Is Nothing) Then
                dest = New DataObjectV322.Device.UserAuth.CUserInfo()
            End If

            With dest

                ' The user setting is always rebuilt from scratch and replaces the destination's
                ' setting, so source.AuthUserSetting must not be Nothing; ConvertAuthUserSetting
                ' reads it without checking.
                .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)
                ' Counters and all ReferLicence settings are only written when the source has a
                ' counter block; otherwise an existing destination keeps its previous counter.
                If (source.AuthCounter IsNot Nothing) Then
                    .AuthCounter = New CAuthCounter
                    With .AuthCounter
                        .AuthNo = source.AuthCounter.AuthNo
                        .UserType = source.AuthCounter.UserType

                        ' Each counter list is rebuilt as a new collection of newly converted
                        ' items, so stale entries from the destination cannot remain; an empty
                        ' source list leaves an empty list.
                        .TotalCounterList = New CTypeCounterCollection
                        For index As Integer = 0 To source.AuthCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList(index), Nothing))
                        Next
                        .CopyCounterList = New CTypeCounterCollection
                        For index As Integer = 0 To source.AuthCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList(index), Nothing))
                        Next
                        .PrintCounterList = New CTypeCounterCollection
                        For index As Integer = 0 To source.AuthCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList(index), Nothing))
                        Next
                        .ScanFaxCounterList = New CTypeCounterCollection
                        For index As Integer = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(index), Nothing))
                        Next

                        ' Size counters use ConvertSizeCounter, unlike the four type-counter lists
                        ' above.
                        .TotalSizeCounterList = New CSizeCounterCollection
                        For index As Integer = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(index), Nothing))
                        Next
                    End With

                    ' ConvertAuthUserSetting does not touch ReferLicence, so the object written
                    ' here is whatever the freshly constructed CAuthUserSetting holds; the level
                    ' values are copied here instead.
                    With .AuthUserSetting.ReferLicence.ReferLevelSetting
                        .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                        .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                    End With

                    ' Group settings are not copied from the source; a fixed set of numbered
                    ' groups is appended instead.
                    With .AuthUserSetting.ReferLicence.ReferGroupSetting


                        Dim groupNo As Integer
                        Dim userReferLicenceGroup As CUserReferLicenceGroup


                        '-------------------------------
                        'Moduleグループリストの作成
                        '-------------------------------
                        For groupNo = 1 To 20

                            ' A new object on each pass, so the 20 appended entries are distinct
                            ' instances.
                            userReferLicenceGroup = New CUserReferLicenceGroup()
                            ' Group numbers are stored as text, "1" through "20".
                            userReferLicenceGroup.ReferGroupNo = groupNo.ToString()
                            ' Appends to the list held by the freshly created setting, after
                            ' anything its constructor already put there.
                            .ReferGroupList.Add(userReferLicenceGroup)

                        Next groupNo

                    End With
                End If

                ' The flag is mapped by CCommon.GetEditFlag because source and destination use
                ' separate CEnumDefine enums.
                .EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)
                ' Copied on every path, whether or not the source has a counter block.
                .IsExecuteCounterClear = source.IsExecuteCounterClear

            End With

            ' Returns the same object that was passed in when dest was given, so callers such as
            ' MoveCollection can ignore the result.
            Return dest

        End Function 'ConvertItem
#End Region

#Region "ConvertAuthUserSetting"
        ''' <summary>
        ''' Copies the account fields and limit settings of a user; dest is ByRef, so a Nothing
        ''' variable passed by the caller is replaced with the new instance. ReferLicence is left as
        ''' it is.
        ''' </summary>
        Public Shared Function ConvertAuthUserSetting(ByVal source As DataObjectV34.Device.UserAuth.Parameter.CAuthUserSetting, _
                                             ByRef dest As DataObjectV322.Device.UserAuth.Parameter.CAuthUserSetting) As DataObjectV322.Device.UserAuth.Parameter.CAuthUserSetting

            ' Only the top-level object is created here; the nested blocks below are written into
            ' sub-objects that dest must already hold.
            If dest Is Nothing Then
                dest = New DataObjectV322.Device.UserAuth.Parameter.CAuthUserSetting()
            End If

            With dest
                .AuthNo = source.AuthNo
                .UserType = source.UserType
                .Address = source.Address
                .UserName = source.UserName
                ' The password and its overwrite flag are copied as plain values, with no
                ' conversion.
                .OverWritePassword = source.OverWritePassword
                .Password = source.Password
                .TargetTrackType = source.TargetTrackType
                .TrackID = source.TrackID
                .TrackName = source.TrackName
                '値設定
                With .FunctionLimit
                    ' Field-by-field copy, so any function-limit field not listed here keeps its
                    ' destination value.
                    .IsEnablePrint = source.FunctionLimit.IsEnablePrint
                    .IsEnableScan = source.FunctionLimit.IsEnableScan
                    .IsEnablePrintSend = source.FunctionLimit.IsEnablePrintSend
                    .IsEnableCopy = source.FunctionLimit.IsEnableCopy
                    .IsEnableFaxSend = source.FunctionLimit.IsEnableFaxSend
                    .IsEnableBox = source.FunctionLimit.IsEnableBox
                    '>>>2011.08.12 マージ
                    .IsEnableAddressManualInput = source.FunctionLimit.IsEnableAddressManualInput
                    '<<<2011.08.12 マージ
                    .IsEnableScanToUsb = source.FunctionLimit.IsEnableScanToUsb
                End With
                ' Each limit block is copied into dest's existing sub-object rather than replaced,
                ' so source sub-objects are never shared with dest.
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
                ' All four box-limit fields are copied independently; none is derived from
                ' another.
                With .BoxNumberLimit
                    .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                    .Limit = source.BoxNumberLimit.Limit
                    .LimitOn = source.BoxNumberLimit.LimitOn
                    .LimitValue = source.BoxNumberLimit.LimitValue
                End With

            End With
            ' Returns dest, which is the same reference now stored in the caller's ByRef variable.
            Return dest
        End Function
#End Region

#Region "ConvertTypeCounter"
        ''' <summary>
        ''' Copies a counter's type and count; ConvertItem always passes Nothing, so a new counter
        ''' is made for each item.
        ''' </summary>
        Public Shared Function ConvertTypeCounter(ByVal source As DataObjectV34.Device.UserAuth.Parameter.CTypeCounter, _
                                             ByRef dest As DataObjectV322.Device.UserAuth.Parameter.CTypeCounter) As DataObjectV322.Device.UserAuth.Parameter.CTypeCounter

            If dest Is Nothing Then
                dest = New DataObjectV322.Device.UserAuth.Parameter.CTypeCounter()
            End If

            With dest
                ' The source must not be Nothing, because its fields are read without a check.
                .CounterType = source.CounterType
                .Count = source.Count
            End With
            Return dest
        End Function
#End Region

#Region "ConvertSizeCounter"
        ''' <summary>
        ''' Copies a paper-size code and its count in the same way as ConvertTypeCounter, creating
        ''' dest when Nothing is passed.
        ''' </summary>
        Public Shared Function ConvertSizeCounter(ByVal source As DataObjectV34.Device.UserAuth.Parameter.CSizeCounter, _
                                             ByRef dest As DataObjectV322.Device.UserAuth.Parameter.CSizeCounter) As DataObjectV322.Device.UserAuth.Parameter.CSizeCounter
            If dest Is Nothing Then
                dest = New DataObjectV322.Device.UserAuth.Parameter.CSizeCounter()
            End If

            With dest
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With
            ' Because dest is ByRef, a caller passing a Nothing variable gets that variable set to
            ' this new instance as well.
            Return dest
        End Function
#End Region

    End Class

End Namespace
