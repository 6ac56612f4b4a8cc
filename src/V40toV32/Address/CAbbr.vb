Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV32.Common

Namespace V40toV32.Address
    ''' <summary>
    ''' Converts address-book entries from V4.0 to V3.2. CreateCollection and MoveCollection drop
    ''' LDAP, server group, server LDAP and InsightCenter entries, which V3.2 cannot hold.
    ''' </summary>
    Public Class CAbbr

        '*************************************************************************
        '機能　：Unity(PSA3Ver4.0)からUnity(PSA3Ver3.2)へ変換
        '戻り値：Unity(PSA3Ver3.2 ＋ Harmony) -> CAbbrCollectionへ変換
        '*************************************************************************
        Public Shared Function CreateCollection(ByVal sourceList As V4.DataObjectV40.Device.Address.CAbbrCollection) As V3.DataObjectV32.Device.Address.CAbbrCollection
            ' The result can be shorter than the input, because entries whose send mode
            ' IsEnableSendMode rejects are skipped; kept entries stay in input order.
            Dim destList As New V3.DataObjectV32.Device.Address.CAbbrCollection

            For Each source As V4.DataObjectV40.Device.Address.CAbbr In sourceList
                If IsEnableSendMode(source) Then
                    ' Passing Nothing makes ConvertItem create a new V3.2 entry; only its return
                    ' value is used here.
                    destList.Add(ConvertItem(source, Nothing))
                End If
            Next

            ' Example: four source entries whose modes are LDAP, two other modes and
            ' INSIGHT_CENTER give a two-entry collection holding the middle two.
            Return destList
        End Function

        '*************************************************************************
        '機能　：CAbbrCollectionからコレクションクラスの中のリストを変更分でスイッチングする
        '戻り値：変更数
        '*************************************************************************
        Public Shared Function MoveCollection(ByVal sourceList As V4.DataObjectV40.Device.Address.CAbbrCollection _
                                            , ByRef destList As V3.DataObjectV32.Device.Address.CAbbrCollection _
                                            , ByVal intStartIndex As Integer) As Integer
            ' Holds the destList positions that may be overwritten, in ascending order; it stays
            ' Nothing when no slot is found.
            Dim arrIndexList() As Integer = Nothing
            Dim changeCount As Integer = 0
            ' intCount counts the sources actually written and is the return value; it never
            ' exceeds changeCount.
            Dim intCount As Integer = 0

            ' Slots are the Add and Update entries of destList from intStartIndex on; the n-th
            ' source that passes the flag and send-mode filters overwrites the n-th slot.
            If intStartIndex <= (destList.Count - 1) Then
                ' Only positions from intStartIndex to the end are scanned; when intStartIndex is
                ' past the last index the method writes nothing and returns 0.
                For i As Integer = intStartIndex To (destList.Count - 1)
                    ' Entries with any flag other than Add or Update are neither slots nor
                    ' changed.
                    Select Case destList(i).EditFlag
                        Case V3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Add _
                                , V3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Update
                            ' ReDim Preserve with upper bound changeCount grows the array to
                            ' changeCount + 1 elements while keeping the indices already stored.
                            ReDim Preserve arrIndexList(changeCount)
                            arrIndexList(changeCount) = i
                            ' changeCount is both the number of slots found so far and the next
                            ' free index in arrIndexList.
                            changeCount += 1
                    End Select
                Next

                ' With no slots, sourceList is not read at all and the result is 0.
                If changeCount > 0 Then
                    For Each source As V4.DataObjectV40.Device.Address.CAbbr In sourceList
                        ' Sources flagged NONE, INS_DATA or UPD_DATA are candidates; any other
                        ' flag is skipped without using a slot.
                        Select Case source.EditFlag
                            Case V4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.NONE _
                                    , V4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.INS_DATA _
                                    , V4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.UPD_DATA
                                ' The send-mode check comes before the slot check, so rejected
                                ' modes never consume a slot either.
                                If IsEnableSendMode(source) Then
                                    ' Exit For leaves the For Each over sources once every slot is
                                    ' filled; the remaining sources are dropped.
                                    If intCount >= changeCount Then Exit For
                                    ' The slot already holds an entry, so ConvertItem updates that
                                    ' object in place instead of creating one, and fields it does
                                    ' not set keep the slot's old values. Example: with
                                    ' intStartIndex 1 and flags Add, Update, another flag, Add,
                                    ' the slots are positions 1 and 3; a NONE source in LDAP mode
                                    ' followed by UPD_DATA, INS_DATA and NONE sources in other
                                    ' modes writes the second into position 1 and the third into
                                    ' position 3, drops the fourth and returns 2.
                                    ConvertItem(source, destList(arrIndexList(intCount)))
                                    ' Advanced only after a write, so intCount always indexes the
                                    ' next unused slot.
                                    intCount += 1
                                End If
                        End Select
                    Next
                End If
            End If

            ' The return is the number of slots written, between 0 and changeCount; unfilled slots
            ' keep their old contents.
            Return intCount
        End Function

        ''' <summary>
        ''' Any mode not named in the Case list passes, so an unlisted mode is kept.
        ''' </summary>
        Private Shared Function IsEnableSendMode(ByVal source As V4.DataObjectV40.Device.Address.CAbbr) As Boolean
            ' The filter uses the entry's WhatIsMySendMode result, not the
            ' SendConfiguration.AddressInfo.SendMode value copied by ConvertItem.
            Select Case source.WhatIsMySendMode()
                Case V4.DataObjectV40.Device.Common.CEnumDefine.SendModeType.LDAP _
                        , V4.DataObjectV40.Device.Common.CEnumDefine.SendModeType.SERVER_MODE_GROUP _
                        , V4.DataObjectV40.Device.Common.CEnumDefine.SendModeType.SERVER_MODE_LDAP _
                        , V4.DataObjectV40.Device.Common.CEnumDefine.SendModeType.INSIGHT_CENTER
                    ' Returning False makes CreateCollection skip the entry and MoveCollection
                    ' pass over it without using a slot.
                    Return False
                Case Else
                    Return True
            End Select
        End Function

        '*************************************************************************
        '機能　：Unity(PSA3Ver4.0)からUnity(PSA3Ver3.2)へ変換
        '戻り値：Unity(PSA3Ver3.2 ＋ Harmony) -> CAbbrへ変換
        '*************************************************************************
        Public Shared Function ConvertItem(ByVal source As V4.DataObjectV40.Device.Address.CAbbr _
                                         , ByRef dest As V3.DataObjectV32.Device.Address.CAbbr) As V3.DataObjectV32.Device.Address.CAbbr
            ' With dest Nothing a new entry is made, and because dest is ByRef the caller's
            ' variable then refers to it as well; an existing dest is updated in place.
            If dest Is Nothing Then dest = New V3.DataObjectV32.Device.Address.CAbbr
            With dest
                ' No SetDefault runs here, so when an existing entry is reused, any member not
                ' assigned below keeps its previous value.
                .AbbrNo = source.AbbrNo
                .Name = source.Name
                .SearchKey = source.SearchKey
                .IsWellUse = source.IsWellUse
                .EnableCommunicationSetting = source.EnableCommunicationSetting

                ' ReferLicence is always a new object. Only the level comes from the source; the
                ' use mode is fixed to "Level" and the group number to "0", whatever the source
                ' holds.
                .ReferLicence = New V3.DataObjectV32.Device.Address.Parameter.CReferLicence
                .ReferLicence.UseReferLicence = "Level"
                .ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
                .ReferLicence.ReferGroupNo = "0"

                ' SendConfiguration and its nested objects are never assigned here, only their
                ' members, so they must already exist on dest.
                With .SendConfiguration
                    .SendGroup = source.SendConfiguration.SendGroup

                    ' NotificationMode.EmailMode and AddressInfo.EmailMode are separate objects,
                    ' each copied from its own source counterpart.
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

                        ' Each address block below is copied member by member; a member missing
                        ' from these lists is not carried over to V3.2.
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

                        With .WebDavMode
                            .Address = source.SendConfiguration.AddressInfo.WebDavMode.Address
                            .Folder = source.SendConfiguration.AddressInfo.WebDavMode.Folder
                            .IsProxy = source.SendConfiguration.AddressInfo.WebDavMode.IsProxy
                            .IsSsl = source.SendConfiguration.AddressInfo.WebDavMode.IsSsl
                            .Password = source.SendConfiguration.AddressInfo.WebDavMode.Password
                            .PortNo = source.SendConfiguration.AddressInfo.WebDavMode.PortNo
                            .User = source.SendConfiguration.AddressInfo.WebDavMode.User
                        End With

                        ' AddressInfo carries its own AbbrNo and GroupAbbrNo, separate from the
                        ' entry-level AbbrNo copied above.
                        .AbbrNo = source.SendConfiguration.AddressInfo.AbbrNo
                        .GroupAbbrNo = source.SendConfiguration.AddressInfo.GroupAbbrNo

                        ' CertSize and CertData come from the same source setting, so the size
                        ' stays paired with its data.
                        .SmimeSetting.AddressNo = source.SendConfiguration.AddressInfo.SmimeSetting.AddressNo
                        .SmimeSetting.AddressType = source.SendConfiguration.AddressInfo.SmimeSetting.AddressType
                        .SmimeSetting.CertSize = source.SendConfiguration.AddressInfo.SmimeSetting.CertSize
                        .SmimeSetting.CertData = source.SendConfiguration.AddressInfo.SmimeSetting.CertData
                        .SmimeData = source.SendConfiguration.AddressInfo.SmimeData
                    End With
                End With

                ' Only Model is taken from NetworkFaxMode.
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

                        ' InOutSide keeps its Enable and Side pair from the source.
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
                        ' Timer is copied member by member; Hour and Minute are passed on without
                        ' range checks.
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

                    ' Only Capability is taken from the V4.0 IfaxMode.
                    With .IfaxMode
                        With .Capability
                            .IfaxCapability = source.FaxConfiguration.IfaxMode.Capability.IfaxCapability
                            With .ResolutionCapability
                                ' The V4 resolution flags are strings, while the V3 ones are
                                ' Boolean. ChengeBoolean turns an empty flag into False.
                                .IsResol200_100 = ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_100)
                                ' Each resolution flag is converted separately, so one value that
                                ' CBool rejects stops the conversion of the whole entry.
                                .IsResol200_200 = ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_200)
                                .IsResol300_300 = ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol300_300)
                                .IsResol400_400 = ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol400_400)
                                .IsResol600_600 = ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol600_600)
                            End With
                            ' Unlike the resolution flags, the paper and compression flags are
                            ' assigned directly, without conversion.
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

                ' The flag goes through GetEditFlag rather than being assigned, because the V4 and
                ' V3 flags are separate enum types.
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)
            End With

            ' Returns the same object that dest now refers to, whether it was passed in or created
            ' above.
            Return dest
        End Function

        ''' <summary>
        ''' Empty or Nothing text gives False; any other text goes through CBool.
        ''' </summary>
        Private Shared Function ChengeBoolean(ByVal strParam As String) As Boolean
            ' Visual Basic's = treats Nothing as equal to "", so a missing flag also gives False.
            If strParam = "" Then
                Return False
            Else
                ' CBool accepts "True" or "False" in any case, and numeric text, where "0" is
                ' False and other numbers are True; text such as "yes" throws
                ' InvalidCastException, which ends the conversion of the whole collection.
                Return CBool(strParam)
            End If
        End Function

    End Class
End Namespace
