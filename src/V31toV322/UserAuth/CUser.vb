' Converts user authentication records from the V31 data objects into the V322 ones, either into a
' new collection or into free slots of an existing one. Both collection routines pass each record
' to ConvertItem. ConvertItem builds a destination record or refills a given one, and hands the
' user settings and every counter entry to the three smaller converters. Each smaller converter
' creates its destination only when given Nothing and then copies field by field, so a caller can
' pass an existing object to overwrite it in place. ConvertItem fills in the reference-level and
' reference-group data itself, after ConvertAuthUserSetting has produced the setting, because that
' converter does not copy them.
Imports DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common
Imports DstUserInfo = DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth
Imports SrcUserInfo = DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter

Namespace V31toV322.UserAuth
    ''' <summary>
    ''' Holds only shared functions and no fields, so every call works only on the objects passed
    ''' in.
    ''' </summary>
    Public Class CUser


        ''' <summary>
        ''' コレクションを生成し、詰められるだけ詰める
        ''' </summary>
        ''' <param name="sourceList"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection(ByVal sourceList As SrcUserInfo.CUserInfoCollection) As DstUserInfo.CUserInfoCollection

            ' Each source item yields one entry, in order, so the result has the same count as the
            ' source. ConvertItem returns Nothing for a Nothing item, and that Nothing is added as
            ' it is.
            Dim destList As New DstUserInfo.CUserInfoCollection
            Dim srcItem As SrcUserInfo.CUserInfo

            For Each srcItem In sourceList
                ' Passing Nothing as the destination makes ConvertItem build a new V322 record for
                ' each item.
                destList.Add(ConvertItem(srcItem, Nothing))
            Next

            Return destList

        End Function


        ''' <summary>
        ''' コレクションを詰めれるだけ詰める
        ''' </summary>
        ''' <param name="sourceList"></param>
        ''' <param name="destList"></param>
        ''' <returns>詰めた件数</returns>
        ''' <remarks></remarks>
        Public Shared Function MoveCollection(ByVal sourceList As SrcUserInfo.CUserInfoCollection, _
                                              ByRef destList As DstUserInfo.CUserInfoCollection, _
                                              ByVal intStartIndex As Integer) As Integer

            ' ary collects the indexes of reusable destination slots in ascending order. aryCount
            ' is how many were found, and count is how many were filled and becomes the return
            ' value.
            Dim ary() As Integer = Nothing
            Dim aryCount As Integer = 0
            Dim count As Integer = 0
            Dim i As Integer

            With destList
                ' Nothing is filled when the start index is beyond the last element, and 0 is
                ' returned. For example, with Count 5 a start of 3 scans slots 3 and 4, while a
                ' start of 4 scans slot 4 only.
                If intStartIndex <= .Count - 1 Then

                    '空いてる要素を探す
                    For i = intStartIndex To .Count - 1
                        ' A slot counts as free when its V322 flag is Add or None. Slots with any
                        ' other flag are never overwritten.
                        If .Item(i).EditFlag = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Add OrElse _
                            .Item(i).EditFlag = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.None Then
                            ' The array grows by one element per free slot, so after the scan it
                            ' holds exactly aryCount indexes.
                            ReDim Preserve ary(aryCount)
                            ary(aryCount) = i
                            aryCount += 1
                        End If
                    Next

                    '配列が存在する場合は書き込む
                    If aryCount > 0 Then
                        Dim srcItem As SrcUserInfo.CUserInfo
                        ' Source items are taken in order and matched to free slots in order. For
                        ' example, with destination flags Modify, None, Add, Modify, None and a
                        ' start index of 1, the free slots are 1, 2 and 4. Five qualifying source
                        ' items fill those three slots, the loop then stops, and the function
                        ' returns 3.
                        For Each srcItem In sourceList
                            ' Source items flagged Add, Modify or None (V31 flags) are copied.
                            ' Items with any other flag are skipped without using up a slot.
                            Select Case srcItem.EditFlag
                                Case CEnumDefine.EEditFlag.Add, CEnumDefine.EEditFlag.Modify, CEnumDefine.EEditFlag.None
                                    If count >= aryCount Then Exit For
                                    ' ConvertItem writes into the existing slot object, so the
                                    ' collection keeps the same element. Fields whose source part
                                    ' is Nothing keep their old values in that slot.
                                    ConvertItem(srcItem, .Item(ary(count)))
                                    count += 1
                            End Select
                        Next
                    End If

                End If

            End With

            Return count

        End Function


        Public Shared Function ConvertItem(ByVal source As SrcUserInfo.CUserInfo, ByVal dest As DstUserInfo.CUserInfo) As DstUserInfo.CUserInfo

            ' A Nothing source returns Nothing and leaves dest untouched.
            If source Is Nothing Then
                Return Nothing
            End If
            If dest Is Nothing Then
                dest = New DstUserInfo.CUserInfo
            End If
            With dest
                ' A new setting object is always built here, rather than reusing any setting dest
                ' already holds.
                If source.AuthUserSetting IsNot Nothing Then
                    .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)
                End If

                '認証台帳カウンタの変換
                If source.AuthCounter IsNot Nothing Then
                    Dim intCount As Integer

                    ' The counter is rebuilt from scratch, so a reused record loses its old
                    ' counter lists. Each of the five lists below copies its source entries one by
                    ' one into newly converted objects, keeping their order and count.
                    .AuthCounter = New CAuthCounter
                    With .AuthCounter
                        .AuthNo = source.AuthCounter.AuthNo
                        .UserType = source.AuthCounter.UserType

                        '現在の合計枚数のコレクションが保持する件数分コピー
                        intCount = 0
                        .TotalCounterList = New CTypeCounterCollection
                        For intCount = 0 To source.AuthCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList.Item(intCount), Nothing))
                        Next

                        ' 現在のコピー枚数のコレクションが保持する件数分コピー
                        .CopyCounterList = New CTypeCounterCollection
                        For intCount = 0 To source.AuthCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList.Item(intCount), Nothing))
                        Next

                        ' 現在のプリント枚数のコレクションが保持する件数分コピー
                        .PrintCounterList = New CTypeCounterCollection
                        For intCount = 0 To source.AuthCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList.Item(intCount), Nothing))
                        Next

                        ' 現在のスキャン・ファックス枚数のコレクションが保持する件数分コピー
                        .ScanFaxCounterList = New CTypeCounterCollection
                        For intCount = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList.Item(intCount), Nothing))
                        Next

                        '現在の合計サイズのコレクションが保持する件数分コピー
                        .TotalSizeCounterList = New CSizeCounterCollection
                        For intCount = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList.Item(intCount), Nothing))
                        Next

                    End With
                End If

                ' This must run after the setting is assigned above, because it writes into that
                ' new object. ConvertAuthUserSetting does not copy the reference licence, so the
                ' reference level is carried over here.
                If source.AuthUserSetting IsNot Nothing Then
                    .AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                    .AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel


                    '参照許可グループ設定
                    Dim intIndex As Integer
                    Dim destReferLicence As CUserReferLicenceGroup
                    ' Source groups are not copied. Instead, twenty groups numbered "1" to "20",
                    ' stored as strings, are appended to the group list.
                    For intIndex = 1 To 20
                        destReferLicence = New CUserReferLicenceGroup
                        destReferLicence.ReferGroupNo = intIndex.ToString()
                        .AuthUserSetting.ReferLicence.ReferGroupSetting.ReferGroupList.Add(destReferLicence)
                    Next
                End If

                ' The V31 edit flag is translated to the V322 enumeration by the shared helper.
                ' This destination flag is the one MoveCollection tests when it looks for free
                ' slots.
                .EditFlag = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V31toV322.Common.CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear


            End With

            Return dest

        End Function


        ''' <summary> 
        ''' 認証台帳個別設定を変換 
        ''' </summary> 
        ''' <param name="source"></param> 
        ''' <param name="dest"></param> 
        ''' <returns>CAuthUserSettingオブジェクト</returns> 
        ''' <remarks></remarks> 
        Public Shared Function ConvertAuthUserSetting(ByVal source As SrcUserInfo.Parameter.CAuthUserSetting, ByRef dest As CAuthUserSetting) As CAuthUserSetting

            ' dest is ByRef, so a newly created object also replaces the caller's Nothing
            ' variable. source is read without a check and must not be Nothing; ConvertItem only
            ' calls this with a non-Nothing source.
            If dest Is Nothing Then
                dest = New CAuthUserSetting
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

                ' The nested blocks write into the sub-objects dest already holds instead of
                ' creating new ones. Those sub-objects must therefore exist on both dest and
                ' source.
                With .FunctionLimit
                    .IsEnablePrint = source.FunctionLimit.IsEnablePrint
                    .IsEnableScan = source.FunctionLimit.IsEnableScan
                    .IsEnablePrintSend = source.FunctionLimit.IsEnablePrintSend
                    .IsEnableCopy = source.FunctionLimit.IsEnableCopy
                    .IsEnableFaxSend = source.FunctionLimit.IsEnableFaxSend
                    .IsEnableBox = source.FunctionLimit.IsEnableBox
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

                With .BoxNumberLimit
                    .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                    .Limit = source.BoxNumberLimit.Limit
                    ' Both the IsLimitOn/Limit pair and the LimitOn/LimitValue pair are copied
                    ' unchanged.
                    .LimitOn = source.BoxNumberLimit.LimitOn
                    .LimitValue = source.BoxNumberLimit.LimitValue
                End With

            End With
            Return dest

        End Function


        ''' <summary>
        ''' タイプ別カウンタを変換
        ''' </summary>
        ''' <param name="source">変換元タイプ別カウンタ</param>
        ''' <param name="dest"></param>
        ''' <returns>変換後タイプ別カウンタ</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTypeCounter(ByVal source As SrcUserInfo.Parameter.CTypeCounter, ByRef dest As CTypeCounter) As CTypeCounter

            ' As in the other converters, a Nothing dest is replaced by a new object, which the
            ' ByRef parameter also hands back to the caller. Only the counter type and count are
            ' copied.
            If dest Is Nothing Then
                dest = New CTypeCounter
            End If

            With dest

                .CounterType = source.CounterType
                .Count = source.Count

            End With

            Return dest

        End Function


        ''' <summary>
        ''' サイズ別カウンタを変換
        ''' </summary>
        ''' <param name="source">変換元サイズ別カウンタ</param>
        ''' <param name="dest"></param>
        ''' <returns>変換後サイズ別カウンタ</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertSizeCounter(ByVal source As SrcUserInfo.Parameter.CSizeCounter, ByRef dest As CSizeCounter) As CSizeCounter

            ' Follows the same pattern as ConvertTypeCounter, copying the size code and its count.
            If dest Is Nothing Then
                dest = New CSizeCounter
            End If

            With dest

                .SizeCode = source.SizeCode
                .Count = source.Count

            End With

            Return dest

        End Function

    End Class

End Namespace
