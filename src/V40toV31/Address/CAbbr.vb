Namespace V40toV31.Address
    Public Class CAbbr

#Region "Attributes"

#End Region

#Region "Constructor"

#End Region

#Region "Methods"

        ''' <summary>
        ''' Builds a new V3.1 collection holding only the entries whose send mode passes
        ''' IsEnableSendMode, in source order. An empty source, or one where every entry is filtered
        ''' out, yields an empty collection rather than Nothing.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As V4.DataObjectV40.Device.Address.CAbbrCollection) As V3.DataObjectV31.Device.Address.CAbbrCollection
            Dim destCollection As New V3.DataObjectV31.Device.Address.CAbbrCollection()

            For Each sourceAbbr As V4.DataObjectV40.Device.Address.CAbbr In sourceList
                '2008.12.02 sourceAbbrは、フィルター処理がかかっているため、
                '           sourceListの全ての要素に対し処理が対象とはならない
                '           （deleteモードのものは空の要素）
                If IsEnableSendMode(sourceAbbr) = True Then
                    ' Passing Nothing makes ConvertItem allocate a new destination entry, and that
                    ' new entry is what gets added.
                    destCollection.Add(ConvertItem(sourceAbbr, Nothing))
                End If
            Next sourceAbbr

            Return destCollection
        End Function

        ''' <summary>
        ''' Reuses destination entries instead of adding new ones. Slots from intStartIndex onward
        ''' that are flagged INS_DATA or UPD_DATA receive the eligible source entries, one each and
        ''' in order, and the return value is how many slots were written. Example: destList flags
        ''' INS, DEL, UPD, INS with intStartIndex 1 give slots 2 and 3. With three eligible source
        ''' entries, the first two overwrite slots 2 and 3, the third stops the loop, and the result
        ''' is 2. With fewer eligible entries than slots, the remaining slots are left untouched.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As V4.DataObjectV40.Device.Address.CAbbrCollection, ByRef destList As V3.DataObjectV31.Device.Address.CAbbrCollection, ByVal intStartIndex As Integer) As Integer
            ' Holds the destination indices of writable slots, grown one element at a time. It
            ' stays Nothing when no slot qualifies, and the c > 0 check guards against that case.
            Dim intListIdxForDstList() As Integer = Nothing
            Dim c As Integer = 0

            Dim ret As Integer
            Dim intListIdxForSrcList As Integer = 0
            ' A start index at or past the end of destList skips all work, so the method returns
            ' 0.
            If intStartIndex <= destList.Count - 1 Then
                Dim loopi As Integer
                For loopi = intStartIndex To destList.Count - 1
                    Select Case destList(loopi).EditFlag
                        Case V3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.INS_DATA
                            'ドコノデータ対象
                            'nop
                        Case V3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.UPD_DATA
                            'ドコノデータ対象
                            'nop
                        Case Else
                            '対象外
                            Continue For
                    End Select
                    ' ReDim Preserve keeps the indices already stored while extending the array to
                    ' c + 1 elements.
                    ReDim Preserve intListIdxForDstList(c)
                    intListIdxForDstList(c) = loopi
                    c = c + 1
                Next loopi

                ' c is 0 when no slot from the start index is flagged insert or update. In that
                ' case the source is never read and 0 is returned.
                If c > 0 Then
                    ' Source entries are filtered twice: first by edit flag, which drops DEL_DATA
                    ' and any flag not listed, then by send mode. Only entries that pass both
                    ' filters consume a destination slot.
                    For Each sourceAbbr As V4.DataObjectV40.Device.Address.CAbbr In sourceList
                        Select Case sourceAbbr.EditFlag
                            Case V4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.NONE
                                'ドコノデータ対象
                                'nop
                            Case V4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.INS_DATA
                                'ドコノデータ対象
                                'nop
                            Case V4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.DEL_DATA
                                'ドコノデータ対象外
                                Continue For
                            Case V4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.UPD_DATA
                                'ドコノデータ対象
                                'nop
                            Case Else
                                'ドコノデータ対象外
                                Continue For
                        End Select
                        If IsEnableSendMode(sourceAbbr) = True Then
                            ' When there are more eligible source entries than writable slots, the
                            ' loop stops here. The extra entries are dropped and the count stays
                            ' equal to c.
                            If intListIdxForSrcList >= c Then
                                Exit For
                            End If
                            ' dest is not Nothing here, so ConvertItem overwrites the fields of
                            ' the existing destination object in place rather than replacing it.
                            ConvertItem(sourceAbbr, destList(intListIdxForDstList(intListIdxForSrcList)))

                            'list要素数を加算する
                            intListIdxForSrcList = intListIdxForSrcList + 1
                        End If
                    Next sourceAbbr
                End If
            End If

            ' The number of slots filled, which is at most c and is 0 when nothing qualified.
            ret = intListIdxForSrcList

            Return ret
        End Function

        ''' <summary>
        ''' Decides whether an entry is carried into the V3.1 list. LDAP, SERVER_MODE_GROUP,
        ''' SERVER_MODE_LDAP and INSIGHT_CENTER are excluded, and every other send mode is accepted,
        ''' including any value not named here.
        ''' </summary>
        Private Shared Function IsEnableSendMode(ByVal source As V4.DataObjectV40.Device.Address.CAbbr) As Boolean

            Select Case source.WhatIsMySendMode()

                Case V4.DataObjectV40.Device.Common.CEnumDefine.SendModeType.LDAP, V4.DataObjectV40.Device.Common.CEnumDefine.SendModeType.SERVER_MODE_GROUP, V4.DataObjectV40.Device.Common.CEnumDefine.SendModeType.SERVER_MODE_LDAP
                    'LDAPは取得対象外
                    'サーバグループは取得対象外
                    IsEnableSendMode = False
                Case V4.DataObjectV40.Device.Common.CEnumDefine.SendModeType.INSIGHT_CENTER
                    'InsightCenterは取得対象外
                    IsEnableSendMode = False
                Case Else
                    IsEnableSendMode = True
            End Select

            Return IsEnableSendMode
        End Function


        ''' <summary>
        ''' Copies the V4 entry field by field into dest, creating dest when it is Nothing. Because
        ''' dest is ByRef, a caller passing a variable also receives the new object through it, not
        ''' only through the return value. Apart from ReferLicence, the nested sections of dest such
        ''' as SendConfiguration and FaxConfiguration are written into rather than replaced, so they
        ''' must already exist on dest or the With blocks fail.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As V4.DataObjectV40.Device.Address.CAbbr, ByRef dest As V3.DataObjectV31.Device.Address.CAbbr) As V3.DataObjectV31.Device.Address.CAbbr
            If dest Is Nothing Then
                dest = New V3.DataObjectV31.Device.Address.CAbbr()
            End If

            With dest
                'InfoList
                .AbbrNo = source.AbbrNo
                .Name = source.Name
                .SearchKey = source.SearchKey
                .IsWellUse = source.IsWellUse
                .EnableCommunicationSetting = source.EnableCommunicationSetting

                ' ReferLicence is always replaced. Only the possible level comes from the source;
                ' the usage mode is fixed to "Level" and the group number to "0", so any referring
                ' group in the source is not carried over.
                .ReferLicence = New V3.DataObjectV31.Device.Address.Parameter.CReferLicence()
                .ReferLicence.UseReferLicence = "Level"
                .ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
                .ReferLicence.ReferGroupNo = "0"

                With .SendConfiguration
                    .SendGroup = source.SendConfiguration.SendGroup

                    With .NotificationMode
                        .IsNotification = source.SendConfiguration.NotificationMode.IsNotification

                        With .EmailMode
                            .ToInfo = source.SendConfiguration.NotificationMode.EmailMode.ToInfo
                        End With
                    End With

                    With .EmailInfo
                        .SubjectNo = source.SendConfiguration.EmailInfo.SubjectNo
                        .ContentsNo = source.SendConfiguration.EmailInfo.ContentsNo
                    End With

                    .TargetAddressType = source.SendConfiguration.TargetAddressType

                    With .AddressInfo
                        .SendMode = source.SendConfiguration.AddressInfo.SendMode

                        With .EmailMode
                            .ToInfo = source.SendConfiguration.AddressInfo.EmailMode.ToInfo
                        End With

                        With .FtpServerMode
                            .User = source.SendConfiguration.AddressInfo.FtpServerMode.User
                            .Password = source.SendConfiguration.AddressInfo.FtpServerMode.Password
                            .Folder = source.SendConfiguration.AddressInfo.FtpServerMode.Folder
                            .Address = source.SendConfiguration.AddressInfo.FtpServerMode.Address
                            .PortNo = source.SendConfiguration.AddressInfo.FtpServerMode.PortNo
                            .IsProxy = source.SendConfiguration.AddressInfo.FtpServerMode.IsProxy
                            .IsAnonymous = source.SendConfiguration.AddressInfo.FtpServerMode.IsAnonymous
                            .IsPassive = source.SendConfiguration.AddressInfo.FtpServerMode.IsPassive
                        End With

                        With .SmbMode
                            .Host = source.SendConfiguration.AddressInfo.SmbMode.Host
                            .User = source.SendConfiguration.AddressInfo.SmbMode.User
                            .Password = source.SendConfiguration.AddressInfo.SmbMode.Password
                            .Folder = source.SendConfiguration.AddressInfo.SmbMode.Folder
                        End With

                        With .BoxMode
                            .Name = source.SendConfiguration.AddressInfo.BoxMode.Name
                            .BoxID = source.SendConfiguration.AddressInfo.BoxMode.BoxID
                        End With

                        With .FaxMode
                            .PhoneNumber = source.SendConfiguration.AddressInfo.FaxMode.PhoneNumber
                        End With

                        With .IfaxMode
                            .ToInfo = source.SendConfiguration.AddressInfo.IfaxMode.ToInfo
                        End With

                        With .SipFaxMode
                            .PhoneNumber = source.SendConfiguration.AddressInfo.SipFaxMode.PhoneNumber
                        End With

                        With .IPAddressFaxMode
                            .Host = source.SendConfiguration.AddressInfo.IPAddressFaxMode.Host
                            .PortNo = source.SendConfiguration.AddressInfo.IPAddressFaxMode.PortNo
                        End With

                        .AbbrNo = source.SendConfiguration.AddressInfo.AbbrNo
                        .GroupAbbrNo = source.SendConfiguration.AddressInfo.GroupAbbrNo

                        .SmimeSetting.AddressNo = source.SendConfiguration.AddressInfo.SmimeSetting.AddressNo
                        .SmimeSetting.AddressType = source.SendConfiguration.AddressInfo.SmimeSetting.AddressType
                        .SmimeSetting.CertSize = source.SendConfiguration.AddressInfo.SmimeSetting.CertSize
                        .SmimeSetting.CertData = source.SendConfiguration.AddressInfo.SmimeSetting.CertData

                    End With
                End With

                With .FaxConfiguration
                    .NetworkFaxMode.Model = source.FaxConfiguration.NetworkFaxMode.Model

                    With .FaxCommonMode
                        .FaxCapability = source.FaxConfiguration.FaxCommonMode.FaxCapability

                        With .CommLine
                            .IsAutoInfo = source.FaxConfiguration.FaxCommonMode.CommLine.IsAutoInfo
                            .Line = source.FaxConfiguration.FaxCommonMode.CommLine.Line
                        End With

                        .IsOverseas = source.FaxConfiguration.FaxCommonMode.IsOverseas
                        .IsEcmOFF = source.FaxConfiguration.FaxCommonMode.IsEcmOFF
                        .IsV34ModemOFF = source.FaxConfiguration.FaxCommonMode.IsV34ModemOFF

                        With .InOutSide
                            .Enable = source.FaxConfiguration.FaxCommonMode.InOutSide.Enable
                            .Side = source.FaxConfiguration.FaxCommonMode.InOutSide.Side
                        End With

                        .NumberOfOriginal = source.FaxConfiguration.FaxCommonMode.NumberOfOriginal
                        .IsCheck = source.FaxConfiguration.FaxCommonMode.IsCheck
                    End With

                    With .FaxSendMode
                        .IsQuickSend = source.FaxConfiguration.FaxSendMode.IsQuickSend
                        .IsPasswordSend = source.FaxConfiguration.FaxSendMode.IsPasswordSend
                        .IsPollingSend = source.FaxConfiguration.FaxSendMode.IsPollingSend
                        .IsFCode = source.FaxConfiguration.FaxSendMode.IsFCode
                        .IdSend = source.FaxConfiguration.FaxSendMode.IdSend

                        With .Timer
                            .IsEnable = source.FaxConfiguration.FaxSendMode.Timer.IsEnable

                            With .TimeAccessValue
                                .Hour = source.FaxConfiguration.FaxSendMode.Timer.TimeAccessValue.Hour
                                .Minute = source.FaxConfiguration.FaxSendMode.Timer.TimeAccessValue.Minute
                            End With
                        End With

                        .TxSUB = source.FaxConfiguration.FaxSendMode.TxSUB
                        .TxPWD = source.FaxConfiguration.FaxSendMode.TxPWD
                    End With

                    With .IfaxMode
                        With .Capability

                            .IfaxCapability = source.FaxConfiguration.IfaxMode.Capability.IfaxCapability

                            With .ResolutionCapability
                                ' The V4 resolution flags are strings and go through
                                ' ChengeBoolean, whereas the neighbouring paper and compression
                                ' flags are assigned directly.
                                .IsResol200_100 = ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_100)
                                .IsResol200_200 = ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_200)
                                .IsResol300_300 = ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol300_300)
                                .IsResol400_400 = ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol400_400)
                                .IsResol600_600 = ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol600_600)
                            End With

                            With .PaperCapability
                                .IsFaxOriginalWidth1 = source.FaxConfiguration.IfaxMode.Capability.PaperCapability.IsFaxOriginalWidth1
                                .IsFaxOriginalWidth2 = source.FaxConfiguration.IfaxMode.Capability.PaperCapability.IsFaxOriginalWidth2
                                .IsFaxOriginalWidth3 = source.FaxConfiguration.IfaxMode.Capability.PaperCapability.IsFaxOriginalWidth3
                            End With

                            With .Compression
                                .IsMh = source.FaxConfiguration.IfaxMode.Capability.Compression.IsMh
                                .IsMr = source.FaxConfiguration.IfaxMode.Capability.Compression.IsMr
                                .IsMmr = source.FaxConfiguration.IfaxMode.Capability.Compression.IsMmr
                                .IsJbig = source.FaxConfiguration.IfaxMode.Capability.Compression.IsJbig
                            End With
                        End With
                    End With

                End With
                '編集FLAG
                .EditFlag = V4.DataConvertV401.UnityToUnity.V40toV31.Common.CCommon.GetEditFlag(source.EditFlag)
            End With
            Return dest
        End Function
        ''' <summary>
        ''' Turns a flag string into a Boolean. An empty string gives False, and Nothing compares
        ''' equal to "" in Visual Basic, so it gives False too. Otherwise CBool decides: "True" or
        ''' "1" give True, "False" or "0" give False, and text CBool cannot parse raises
        ''' InvalidCastException.
        ''' </summary>
        Private Shared Function ChengeBoolean(ByVal strParam As String) As Boolean
            If strParam = "" Then
                Return False
            Else
                Return CBool(strParam)
            End If
        End Function

        ''' <summary>
        ''' Converts every entry with no send-mode or edit-flag filtering, unlike CreateCollection,
        ''' and keeps source order.
        ''' </summary>
        Public Shared Function Convert(ByVal sourceList As V4.DataObjectV40.Device.Address.CAbbrCollection) As V3.DataObjectV31.Device.Address.CAbbrCollection
            Dim ConvertList As New V3.DataObjectV31.Device.Address.CAbbrCollection()
            For Each source As V4.DataObjectV40.Device.Address.CAbbr In sourceList
                ConvertList.Add(Convert(source))
            Next

            Return ConvertList
        End Function

        ''' <summary>
        ''' An alternative to ConvertItem. Defaults are set first, so any field Transfer does not
        ''' write keeps its default. EditFlag is assigned after Transfer, so the GetEditFlag result
        ''' is the value the entry ends up with.
        ''' </summary>
        Public Shared Function Convert(ByVal source As V4.DataObjectV40.Device.Address.CAbbr) As V3.DataObjectV31.Device.Address.CAbbr
            Dim destT As New V3.DataObjectV31.Device.Address.CAbbr()
            destT.SetDefault(True)
            CTransferByReflection.Transfer(source, DirectCast(destT, Object))

            'EditFlagの変換
            destT.EditFlag = V4.DataConvertV401.UnityToUnity.V40toV31.Common.CCommon.GetEditFlag(source.EditFlag)

            Return destT
        End Function
#End Region

    End Class
End Namespace
