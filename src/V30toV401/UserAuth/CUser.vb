' Converts user-authentication records from the V3.0 data objects into their V4.01 counterparts.
' CreateCollection builds a new V4.01 collection with one converted entry per source entry.
' MoveCollection instead writes converted source entries into destination entries already marked
' for replacement or deletion. Both go through ConvertItem, which passes the authentication
' settings to ConvertAuthUserSetting and each counter-list entry to ConvertTypeCounter or
' ConvertSizeCounter. Each converter fills the destination it is given, or creates one when given
' Nothing, and returns it.
Imports System.linq
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV401.Common
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common

Namespace V30toV401.UserAuth
    ''' <summary>
    ''' User認証コレクションクラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CUser

#Region "Public Method"
        ''' <summary>
        ''' コレクションのコピー
        ''' </summary>
        ''' <param name="sourceList">コピー元コレクション</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfoCollection) As CUserInfoCollection
            ' A new collection is built, so the result has the same count and order as the source.
            Dim destList As New CUserInfoCollection()

            For Each sourceItem As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfo In sourceList
                ' Passing Nothing makes ConvertItem create a new CUserInfo for each entry. A
                ' Nothing source entry becomes a Nothing entry in the result, so positions stay
                ' aligned with the source.
                destList.Add(ConvertItem(sourceItem, Nothing))
            Next

            Return destList
        End Function

        ''' <summary>
        ''' コレクション移送
        ''' </summary>
        ''' <param name="sourceList">コピー元コレクション</param>
        ''' <param name="destList">コピー先コレクション</param>
        ''' <param name="intStartIndex">移送先開始位置</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfoCollection, _
                                            ByRef destList As CUserInfoCollection, _
                                            ByVal intStartIndex As Integer) As Integer
            Dim i As Integer
            Dim j As Integer

            ' Holds the destination indexes of the marked slots and grows by one for each match.
            ' It stays Nothing when nothing matches, which is why the code tests intConvertCount
            ' rather than the array.
            Dim arrConvertFromIndex As Integer() = Nothing
            ' intConvertCount is the number of marked slots, and intConvertedCount is how many
            ' have been filled so far; intConvertedCount is also the return value.
            Dim intConvertCount As Integer = 0
            Dim intConvertedCount As Integer = 0

            '変換するインスタンスのインデックスをList化しておく
            With destList
                ' Slots are scanned only when intStartIndex is at most Count - 1. For example, Count
                ' 5 and start 3 scans slots 3 and 4, while start 4 scans slot 4 only.
                If (intStartIndex <= (.Count - 1)) Then
                    For i = intStartIndex To (.Count - 1)
                        ' Only ReplaceFirst and DeleteFirst slots are reused, and slots with other
                        ' flags are left as they are. For example, if slots 3 to 5 are flagged
                        ' None, ReplaceFirst and DeleteFirst, indexes 4 and 5 are collected and
                        ' the count is 2.
                        Select Case .Item(i).EditFlag
                            Case CEnumDefine.EEditFlag.ReplaceFirst, _
                                CEnumDefine.EEditFlag.DeleteFirst

                                ' ReDim Preserve grows the array by one element while keeping the
                                ' indexes already stored.
                                ReDim Preserve arrConvertFromIndex(intConvertCount)
                                arrConvertFromIndex(intConvertCount) = i
                                intConvertCount += 1

                        End Select
                    Next

                    '変換数が0の場合は、そのまま終了
                    If intConvertCount > 0 Then
                        '推奨仕分を行う。
                        For Each sourceItem As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfo In sourceList
                            ' Only source entries flagged None, Add or Duplication are carried
                            ' over. Entries with any other flag are skipped without using a slot.
                            ' For example, with marked slots 4 and 5 and source flags Add, then an
                            ' unlisted flag, then None, the first entry fills slot 4, the third
                            ' fills slot 5, and 2 is returned.
                            Select Case sourceItem.EditFlag
                                Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.None, _
                                    DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Add, _
                                    DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Duplication

                                    ' The nth eligible source fills the nth marked slot, in list
                                    ' order. Eligible sources beyond the marked slots are not
                                    ' written. The existing slot object is updated in
                                    ' place, so the return value of ConvertItem is not needed
                                    ' here.
                                    If intConvertedCount >= intConvertCount Then Exit For
                                    ConvertItem(sourceItem, .Item(arrConvertFromIndex(intConvertedCount)))
                                    intConvertedCount += 1

                            End Select
                        Next
                    End If
                End If
            End With

            ' Returns 0 when the start index is past the end or no slot is marked. Otherwise it
            ' returns the smaller of the marked-slot count and the eligible-source count.
            Return intConvertedCount
        End Function

        ''' <summary>
        ''' Object変換
        ''' </summary>
        ''' <param name="source">ObjectV30</param>
        ''' <param name="dest">ObjectV401</param>
        ''' <returns>ConvertItem</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfo, _
                                              ByVal dest As CUserInfo) As CUserInfo
            ' A Nothing source returns Nothing and leaves dest untouched.
            If (source Is Nothing) Then
                ConvertItem = Nothing
            Else
                If (dest Is Nothing) Then
                    ' dest is ByVal, so a newly created object reaches the caller only through the
                    ' return value. When an object is passed in, its own fields are updated and
                    ' the same reference is returned.
                    dest = New CUserInfo()
                End If

                With dest
                    'AuthUserSetting
                    If Not IsNothing(source.AuthUserSetting) Then
                        ' ConvertAuthUserSetting is given Nothing, so a new settings object
                        ' replaces any AuthUserSetting that dest already held, even when dest is
                        ' updated in place. When the source has no settings, dest keeps its
                        ' existing ones.
                        .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)
                    End If

                    'AuthCounter
                    If Not IsNothing(source.AuthCounter) Then
                        ' The counter object is always new when the source has one, so any earlier
                        ' counter on dest is replaced entirely. When the source has no counter,
                        ' the existing one stays.
                        .AuthCounter = New CAuthCounter()

                        With .AuthCounter
                            .AuthNo = source.AuthCounter.AuthNo
                            .UserType = source.AuthCounter.UserType
                            Dim i As Integer = 0

                            'TotalCounterList
                            .TotalCounterList = New CTypeCounterCollection()
                            ' Each of the five counter lists is rebuilt into a new collection
                            ' entry by entry, in the same order. A source list with Count 0
                            ' produces an empty collection.
                            For i = 0 To (source.AuthCounter.TotalCounterList.Count - 1)
                                .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList(i), Nothing))
                            Next

                            'CopyCounterList
                            .CopyCounterList = New CTypeCounterCollection()
                            For i = 0 To (source.AuthCounter.CopyCounterList.Count - 1)
                                .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList(i), Nothing))
                            Next

                            'PrintCounterList
                            .PrintCounterList = New CTypeCounterCollection()
                            For i = 0 To (source.AuthCounter.PrintCounterList.Count - 1)
                                .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList(i), Nothing))
                            Next

                            'ScanFaxCounterList
                            .ScanFaxCounterList = New CTypeCounterCollection()
                            For i = 0 To (source.AuthCounter.ScanFaxCounterList.Count - 1)
                                .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(i), Nothing))
                            Next

                            'TotalSizeCounterList
                            .TotalSizeCounterList = New CSizeCounterCollection()
                            For i = 0 To (source.AuthCounter.TotalSizeCounterList.Count - 1)
                                .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(i), Nothing))
                            Next
                        End With
                    End If

                    ' This uses the same condition as the AuthUserSetting block above, so
                    ' .AuthUserSetting here is the object just converted. The referral level
                    ' settings, which ConvertAuthUserSetting does not copy, are copied onto it
                    ' here.
                    If Not IsNothing(source.AuthUserSetting) Then
                        With .AuthUserSetting.ReferLicence.ReferLevelSetting
                            .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                            .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                        End With

                        ' ReferGroupNoの初期化
                        With .AuthUserSetting.ReferLicence.ReferGroupSetting
                            ' Appends twenty groups numbered with the strings "1" through "20" to
                            ' the ReferGroupList of the new settings object. Group entries in the
                            ' source are not read.
                            For i As Integer = 1 To 20      '1～20
                                Dim ReferLicenceGroup As New CUserReferLicenceGroup()
                                ReferLicenceGroup.ReferGroupNo = i.ToString
                                .ReferGroupList.Add(ReferLicenceGroup)
                            Next
                        End With
                    End If

                    'EditFlag
                    .EditFlag = CCommon.GetEditFlag(source.EditFlag)

                    'IsExecuteCounterClear
                    .IsExecuteCounterClear = source.IsExecuteCounterClear
                End With

                ConvertItem = dest
            End If
        End Function

        ''' <summary>
        ''' AuthUserSetting変換
        ''' </summary>
        ''' <param name="objV30AuthUserSetting">旧V3.0オブジェクト:AuthUserSetting</param>
        ''' <param name="objV401AuthUserSetting">AuthUserSetting</param>
        ''' <returns>ConvertAuthUserSetting</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertAuthUserSetting(ByVal objV30AuthUserSetting As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting, _
                                               ByRef objV401AuthUserSetting As CAuthUserSetting) As CAuthUserSetting

            ' The parameter is ByRef, so a caller passing a variable that holds Nothing gets the
            ' new object in that variable as well as in the return value. ConvertItem passes a
            ' literal Nothing, so only the return value matters there.
            If IsNothing(objV401AuthUserSetting) Then
                objV401AuthUserSetting = New CAuthUserSetting()

            End If

            With objV401AuthUserSetting
                ' Scalar fields are copied as they are, with no checking or conversion.
                .AuthNo = objV30AuthUserSetting.AuthNo
                .UserType = objV30AuthUserSetting.UserType
                .Address = objV30AuthUserSetting.Address
                .UserName = objV30AuthUserSetting.UserName
                .OverWritePassword = objV30AuthUserSetting.OverWritePassword
                .Password = objV30AuthUserSetting.Password
                .TargetTrackType = objV30AuthUserSetting.TargetTrackType
                .TrackID = objV30AuthUserSetting.TrackID
                .TrackName = objV30AuthUserSetting.TrackName

                'FunctionLimit
                With .FunctionLimit
                    ' The nested settings are written into sub-objects the destination already
                    ' holds rather than replaced. FunctionLimit and each sub-object below
                    ' therefore have to be non-Nothing on the destination at this point.
                    .IsEnablePrint = objV30AuthUserSetting.FunctionLimit.IsEnablePrint
                    .IsEnableScan = objV30AuthUserSetting.FunctionLimit.IsEnableScan
                    .IsEnablePrintSend = objV30AuthUserSetting.FunctionLimit.IsEnablePrintSend
                    .IsEnableCopy = objV30AuthUserSetting.FunctionLimit.IsEnableCopy
                    .IsEnableFaxSend = objV30AuthUserSetting.FunctionLimit.IsEnableFaxSend
                    .IsEnableBox = objV30AuthUserSetting.FunctionLimit.IsEnableBox
                End With

                'TotalPrint
                With .TotalPrint
                    .Limit = objV30AuthUserSetting.TotalPrint.Limit
                    .IsLimitOn = objV30AuthUserSetting.TotalPrint.IsLimitOn
                End With

                'BwPrint
                With .BwPrint
                    .IsLimitOn = objV30AuthUserSetting.BwPrint.IsLimitOn
                    .IsPrint = objV30AuthUserSetting.BwPrint.IsPrint
                    .Limit = objV30AuthUserSetting.BwPrint.Limit
                End With

                'ColorPrint
                With .ColorPrint
                    .IsLimitOn = objV30AuthUserSetting.ColorPrint.IsLimitOn
                    .IsPrint = objV30AuthUserSetting.ColorPrint.IsPrint
                    .Limit = objV30AuthUserSetting.ColorPrint.Limit
                End With

                'ColorSend
                With .ColorSend
                    .IsSend = objV30AuthUserSetting.ColorSend.IsSend
                End With

                'BoxNumberLimit
                With .BoxNumberLimit
                    .IsLimitOn = objV30AuthUserSetting.BoxNumberLimit.IsLimitOn
                    .Limit = objV30AuthUserSetting.BoxNumberLimit.Limit
                    ' BoxNumberLimit carries both an IsLimitOn/Limit pair and a LimitOn/LimitValue
                    ' pair. All four values are copied independently, with nothing done to make
                    ' the two pairs agree.
                    .LimitOn = objV30AuthUserSetting.BoxNumberLimit.LimitOn
                    .LimitValue = objV30AuthUserSetting.BoxNumberLimit.LimitValue
                End With

            End With

            Return objV401AuthUserSetting
        End Function

        ''' <summary>
        ''' AuthCounter(TypeCounter)変換
        ''' </summary>
        ''' <param name="objV30UserTypeCounter">旧V3.0オブジェクト:TypeCounter</param>
        ''' <param name="objV401UserTypeCounter">TypeCounter</param>
        ''' <returns>ConvertTypeCounter</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTypeCounter(ByVal objV30UserTypeCounter As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter, _
                                                ByRef objV401UserTypeCounter As CTypeCounter) As CTypeCounter

            ' Same create-if-Nothing pattern as above. ConvertItem always passes Nothing, so each
            ' converted type counter is a new object.
            If IsNothing(objV401UserTypeCounter) Then
                objV401UserTypeCounter = New CTypeCounter()
            End If

            With objV401UserTypeCounter
                ' The counter type and count are copied unchanged.
                .CounterType = objV30UserTypeCounter.CounterType
                .Count = objV30UserTypeCounter.Count
            End With

            Return objV401UserTypeCounter
        End Function

        ''' <summary>
        ''' AuthCounter(SizeCounter)変換
        ''' </summary>
        ''' <param name="objV30UserSizeCounter">旧V3.0オブジェクト:SizeCounter</param>
        ''' <param name="objV401UserSizeCounter">SizeCounter</param>
        ''' <returns>ConvertSizeCounter</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertSizeCounter(ByVal objV30UserSizeCounter As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter, _
                                                ByRef objV401UserSizeCounter As CSizeCounter) As CSizeCounter

            ' Same create-if-Nothing pattern. ConvertItem always passes Nothing here too, so each
            ' converted size counter is a new object.
            If IsNothing(objV401UserSizeCounter) Then
                objV401UserSizeCounter = New CSizeCounter()
            End If

            With objV401UserSizeCounter
                ' The size code and count are copied unchanged.
                .SizeCode = objV30UserSizeCounter.SizeCode
                .Count = objV30UserSizeCounter.Count
            End With

            Return objV401UserSizeCounter
        End Function


#End Region

    End Class

End Namespace
