' Converts version 3.0 user-authentication data objects into their version 4.0 counterparts. It
' can build a new collection or overwrite chosen entries of an existing one. CreateCollection and
' MoveCollection send each user through ConvertItem. ConvertItem uses ConvertAuthUserSetting for
' the account settings, and ConvertTypeCounter and ConvertSizeCounter for each counter entry. All
' methods are shared and keep no state, so only the destination objects passed in or created are
' changed. The helper conversions take their destination ByRef and create it when it is Nothing,
' so a caller can supply an object to fill or receive a new one.
Imports DRADEVIO.bt.psa.v3

Namespace V30toV40.UserAuth

    ''' <summary>
    ''' <para>ConvertUser
    ''' NJEgÉÖíîñÌì')`</para>
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CUser

        ''' <summary>
        ''' <para>');V³3.0 æìîñ[hÌãVXV ª··
    ''' C	pNXÌì
    ''' Ìnhìwãwø0üñ')`</para>
        ''' </summary>
        ''' <param name="sourceList">');³3.0ÌæìîñIuWFNgXg')`</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection(ByVal sourceList As DataObjectV30.Device.UserAuth.CUserInfoCollection) As DataObjectV40.Device.UserAuth.CUserInfoCollection
            ' The result is a new collection holding one entry per source entry, in source order.
            ' An empty source gives an empty collection.
            Dim destList As New DataObjectV40.Device.UserAuth.CUserInfoCollection

            For Each objV30UserInfo As DataObjectV30.Device.UserAuth.CUserInfo In sourceList
                ' Passing Nothing as the destination makes ConvertItem build a new V4.0 user. A
                ' source entry that is Nothing yields Nothing, which is still added, so the two
                ' counts stay equal.
                destList.Add(ConvertItem(objV30UserInfo, Nothing))
            Next
            Return destList
        End Function


        ''' <summary>
        ''' <para>');³Äoør½æìîñÖðú¡ÒV
    ''' CXgðo^·écx'àø\n')`</para>
        ''' </summary>
        ''' <param name="sourceList">');³Äoør½æìîñIuWFNgXg')`</param>
        ''' <param name="destList">');C	 æìîñIuWFNgXg')`</param>
        ''' <param name="intStartIndex">');³æ¾JnCfbNX')`</param>
        ''' <returns>');o^Õ¬÷
    ''' V3.2ªÉæìîñ0üññ«êÎ0)`</returns>
        ''' <remarks></remarks>
        Public Shared Function MoveCollection(ByVal sourceList As DataObjectV30.Device.UserAuth.CUserInfoCollection, _
                                            ByRef destList As DataObjectV40.Device.UserAuth.CUserInfoCollection, _
                                            ByVal intStartIndex As Integer) As Integer
            Dim intIdxIterator As Integer
            ' Holds the destList positions that may be overwritten. It stays Nothing until the
            ' first eligible position is found.
            Dim intValidStartIndex() As Integer = Nothing
            ' Counts the eligible positions found so far, and is also the array slot that the next
            ' one goes into.
            Dim intValidEndIndex As Integer = 0

            ' Counts the source entries already written and serves as the index of the next target
            ' position, so it is also the return value.
            Dim intCopyFromIndex As Integer = 0


            ' This only runs when intStartIndex is at or below the last index of destList. A start
            ' beyond the last index leaves destList untouched and returns 0.
            If intStartIndex <= (destList.Count - 1) Then
                ' Example: destList has 5 entries, intStartIndex is 1, and entries 1 to 4 are
                ' flagged Add, none, Update, Update. Positions 1, 3 and 4 are collected and
                ' intValidEndIndex ends at 3.
                For intIdxIterator = intStartIndex To destList.Count - 1
                    If Not destList(intIdxIterator).EditFlag = DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Add AndAlso _
                         Not destList(intIdxIterator).EditFlag = DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Update Then
                        Continue For
                    End If
                    ' The array grows by one element for each eligible position and keeps the
                    ' earlier ones.
                    ReDim Preserve intValidStartIndex(intValidEndIndex)
                    intValidStartIndex(intValidEndIndex) = intIdxIterator
                    intValidEndIndex += 1
                Next
                ' Continuing the example with source flags Update, none, Delete, Add, Add: Update
                ' goes to position 1 and the unflagged entry is skipped. Delete goes to 3 and the
                ' first Add to 4. The second Add stops the loop, so 3 is returned.
                If intValidEndIndex > 0 Then
                    ' Source entries flagged Add, Update or Delete fill the slots in order, and
                    ' other entries use no slot. Such entries beyond the slot count are not written.
                    For Each objV30Cnt As DataObjectV30.Device.UserAuth.CUserInfo In sourceList
                        Select Case objV30Cnt.EditFlag
                            Case DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Add, _
                             DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Update, _
                             DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Delete
                                If intCopyFromIndex >= intValidEndIndex Then Exit For
                                ' The existing destination entry is updated in place and the
                                ' returned reference is ignored. ConvertItem also sets the slot's
                                ' EditFlag from the converted source flag, replacing the Add or
                                ' Update flag that made the slot eligible.
                                ConvertItem(objV30Cnt, destList(intValidStartIndex(intCopyFromIndex)))
                                intCopyFromIndex += 1
                            Case Else
                                Continue For
                        End Select
                    Next
                End If

            End If

            ' Returns how many destination entries were overwritten. It is 0 when the start is
            ' past the end, when no eligible position exists, or when no source entry carries Add,
            ' Update or Delete.
            Return intCopyFromIndex

        End Function

        ''' <summary>
        ''' <para>');V30tÀÌðV40æìîñ[hÆµÄø¬')`</para>
        ''' </summary>
        ''' <param name="source">');V³3.0ÌæìîñêÂ')`</param>
        ''' <param name="dest">');æìîñIuWFNg')`</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DataObjectV30.Device.UserAuth.CUserInfo, _
                     ByVal dest As DataObjectV40.Device.UserAuth.CUserInfo _
                   ) As DataObjectV40.Device.UserAuth.CUserInfo
            ' A missing source produces Nothing and leaves any supplied destination unchanged.
            If source Is Nothing Then
                Return Nothing
            End If
            ' When no destination is supplied a new one is created here, so the caller receives it
            ' only through the return value.
            If dest Is Nothing Then
                dest = New DataObjectV40.Device.UserAuth.CUserInfo
            End If

            Dim idx As Integer
            Dim idxGroup As Integer


            With dest
                '< ³.0 æìîñÚ > 
                If Not source.AuthUserSetting Is Nothing Then
                    ' ConvertAuthUserSetting is given Nothing, so the destination gets a new
                    ' settings object rather than having its existing one filled. When the source
                    ' has no settings, the destination keeps what it had.
                    .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)
                End If


                '< ³.0 ÌJEg >
#Region "ÌJEgIuWFNg"
                ' The counter block is replaced as a whole: a new CAuthCounter with new lists is
                ' built, so counter entries already in the destination are dropped. Each list then
                ' gets one converted entry per source entry, in order.
                If Not source.AuthCounter Is Nothing Then
                    .AuthCounter = New DataObjectV40.Device.UserAuth.Parameter.CAuthCounter
                    With .AuthCounter
                        .AuthNo = source.AuthCounter.AuthNo
                        .UserType = source.AuthCounter.UserType


                        idx = 0
                        .TotalCounterList = New DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                        ' A source list with zero entries gives the range 0 To -1, so the loop
                        ' body is skipped and the new list stays empty.
                        For idx = 0 To source.AuthCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList(idx), Nothing))
                        Next
                        .CopyCounterList = New DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                        For idx = 0 To source.AuthCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList(idx), Nothing))
                        Next
                        .PrintCounterList = New DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                        For idx = 0 To source.AuthCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList(idx), Nothing))
                        Next
                        .ScanFaxCounterList = New DataObjectV40.Device.UserAuth.Parameter.CTypeCounterCollection
                        For idx = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(idx), Nothing))
                        Next

                        'J[TCYîñÆVié·
                        .TotalSizeCounterList = New DataObjectV40.Device.UserAuth.Parameter.CSizeCounterCollection
                        ' Size counters go through ConvertSizeCounter, while the four lists above
                        ' use ConvertTypeCounter.
                        For idx = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(idx), Nothing))
                        Next

                    End With
                End If
#End Region

                '< $V.2ÇÁ :O[vR[h Ú >
                '^Cv1`0 ÆVéOØèÌCúÚ[å :""

                If Not source.AuthUserSetting Is Nothing Then
                    ' Writes into the ReferLicence of the settings object assigned above, copying
                    ' only the refer-level switch and level value from the source.
                    With .AuthUserSetting.ReferLicence.ReferLevelSetting
                        .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                        .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                    End With

                    'ÝèÆé½ÜÅ®ÙÔ·O[vR[hÅ ñ1©ç20Ü'
                    With .AuthUserSetting.ReferLicence.ReferGroupSetting
                        ' Group entries are not taken from the source. Twenty entries with
                        ' ReferGroupNo "1" through "20" are built, and no other field of each
                        ' entry is set here.
                        For idxGroup = 1 To 20 'v20æÛ¶(V4.2.20071119)
                            Dim GroupLicence As New DataObjectV40.Device.UserAuth.Parameter.CUserReferLicenceGroup
                            ' The group number is stored as text, so group 7 is saved as "7".
                            GroupLicence.ReferGroupNo = idxGroup.ToString()

                            ' Add appends, so these twenty follow any entries the list already
                            ' holds.
                            .ReferGroupList.Add(GroupLicence)
                        Next
                    End With
                End If

                ' The edit flag and counter-clear switch are copied even when the source has no
                ' settings or counters.
                .EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear
            End With

            ' Returns the object passed as dest, or the one created above when dest was Nothing.
            Return dest

        End Function

#Region " }X^îñ"
        ''' <summary>
        ''' <para>');f[^IuWFNgðIuWFNgÆµÄø¬')`</para>
        ''' </summary>
        ''' <param name="objV30AuthUserSetting">');øIuWFNg</param>
        ''' <param name="objV40AuthUserSetting">');ÔIuWFNgÚ')`</param>
        ''' <returns>');øIuWFNg')`</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertAuthUserSetting(ByVal objV30AuthUserSetting As DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting, _
                                                      ByRef objV40AuthUserSetting As DataObjectV40.Device.UserAuth.Parameter.CAuthUserSetting) As DataObjectV40.Device.UserAuth.Parameter.CAuthUserSetting

            ' The parameter is ByRef, so a settings object created here is also seen through the
            ' caller's variable. The source is read without a check, so it must not be Nothing;
            ' ConvertItem checks this before calling.
            If objV40AuthUserSetting Is Nothing Then
                objV40AuthUserSetting = New DataObjectV40.Device.UserAuth.Parameter.CAuthUserSetting
            End If

            ' Values are copied one at a time. Nested groups such as FunctionLimit and the print
            ' limits are filled inside their existing destination sub-objects rather than being
            ' replaced.
            With objV40AuthUserSetting
                .AuthNo = objV30AuthUserSetting.AuthNo
                .UserType = objV30AuthUserSetting.UserType
                .Address = objV30AuthUserSetting.Address
                .UserName = objV30AuthUserSetting.UserName
                .OverWritePassword = objV30AuthUserSetting.OverWritePassword
                ' The password is copied as it stands, together with its OverWritePassword switch.
                .Password = objV30AuthUserSetting.Password
                .TargetTrackType = objV30AuthUserSetting.TargetTrackType
                .TrackID = objV30AuthUserSetting.TrackID
                .TrackName = objV30AuthUserSetting.TrackName
                '@' âz}Nî¡WCbgöpç è

                With .FunctionLimit
                    .IsEnablePrint = objV30AuthUserSetting.FunctionLimit.IsEnablePrint
                    .IsEnableScan = objV30AuthUserSetting.FunctionLimit.IsEnableScan
                    .IsEnablePrintSend = objV30AuthUserSetting.FunctionLimit.IsEnablePrintSend
                    .IsEnableCopy = objV30AuthUserSetting.FunctionLimit.IsEnableCopy
                    .IsEnableFaxSend = objV30AuthUserSetting.FunctionLimit.IsEnableFaxSend
                    .IsEnableBox = objV30AuthUserSetting.FunctionLimit.IsEnableBox
                End With


                With .TotalPrint
                    .Limit = objV30AuthUserSetting.TotalPrint.Limit
                    .IsLimitOn = objV30AuthUserSetting.TotalPrint.IsLimitOn
                End With
                With .BwPrint
                    .IsLimitOn = objV30AuthUserSetting.BwPrint.IsLimitOn
                    .IsPrint = objV30AuthUserSetting.BwPrint.IsPrint
                    .Limit = objV30AuthUserSetting.BwPrint.Limit
                End With
                With .ColorPrint
                    .IsLimitOn = objV30AuthUserSetting.ColorPrint.IsLimitOn
                    .IsPrint = objV30AuthUserSetting.ColorPrint.IsPrint
                    .Limit = objV30AuthUserSetting.ColorPrint.Limit
                End With
                With .ColorSend
                    .IsSend = objV30AuthUserSetting.ColorSend.IsSend
                End With
                ' Copies both the IsLimitOn/Limit pair and the LimitOn/LimitValue pair of the
                ' box-number limit.
                With .BoxNumberLimit
                    .IsLimitOn = objV30AuthUserSetting.BoxNumberLimit.IsLimitOn
                    .Limit = objV30AuthUserSetting.BoxNumberLimit.Limit
                    .LimitOn = objV30AuthUserSetting.BoxNumberLimit.LimitOn
                    .LimitValue = objV30AuthUserSetting.BoxNumberLimit.LimitValue
                End With
            End With

            Return objV40AuthUserSetting
        End Function

#End Region

#Region " "")TCvÊJEg"
        ''' <summary>
        ''' <para>');øóÞÊJEgðø¬</para>
        ''' </summary>
        ''' <param name="objV30UserTypeCounter">');øóÞÊJEg</param>
        ''' <param name="objV40UserTypeCounter">');óÞÊJEgÔIuWFNg</param>
        ''' <returns>');óÞÊJEg')`</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTypeCounter(ByVal objV30UserTypeCounter As DataObjectV30.Device.UserAuth.Parameter.CTypeCounter, _
                                                  ByRef objV40UserTypeCounter As DataObjectV40.Device.UserAuth.Parameter.CTypeCounter) As DataObjectV40.Device.UserAuth.Parameter.CTypeCounter

            ' As in ConvertAuthUserSetting, the destination is created when it is Nothing, and the
            ' change reaches the caller through ByRef. ConvertItem always passes Nothing, so each
            ' of its calls gets a new counter.
            If objV40UserTypeCounter Is Nothing Then
                objV40UserTypeCounter = New DataObjectV40.Device.UserAuth.Parameter.CTypeCounter
            End If

            With objV40UserTypeCounter
                ' Only the counter type and its count are carried over.
                .CounterType = objV30UserTypeCounter.CounterType
                .Count = objV30UserTypeCounter.Count
            End With

            Return objV40UserTypeCounter
        End Function
#End Region

#Region "TCYÊJEg"

        ''' <summary>
        ''' <para>');øTCYÊJEgð¬</para>
        ''' </summary>
        ''' <param name="objV30UserSizeCounter">');øTCYÊJEg</param>
        ''' <param name="objV40UserSizeCounter">');TCYÊJEgÔIuWFNg</param>
        ''' <returns>');TCYÊJEg')`</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertSizeCounter(ByVal objV30UserSizeCounter As DataObjectV30.Device.UserAuth.Parameter.CSizeCounter, _
                                                  ByRef objV40UserSizeCounter As DataObjectV40.Device.UserAuth.Parameter.CSizeCounter) As DataObjectV40.Device.UserAuth.Parameter.CSizeCounter
            ' Follows the same pattern as ConvertTypeCounter, but the entry is keyed by size code
            ' instead of counter type.
            If objV40UserSizeCounter Is Nothing Then
                objV40UserSizeCounter = New DataObjectV40.Device.UserAuth.Parameter.CSizeCounter
            End If

            With objV40UserSizeCounter
                .SizeCode = objV30UserSizeCounter.SizeCode
                .Count = objV30UserSizeCounter.Count
            End With

            Return objV40UserSizeCounter
        End Function
#End Region

    End Class


End Namespace
