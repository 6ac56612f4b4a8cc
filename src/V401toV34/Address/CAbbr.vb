' Converts address-book abbreviation entries from V401 data objects into V34 data objects along
' two routes. CreateCollection and MoveCollection copy fields one by one through ConvertItem, and
' both drop any entry that IsEnableSendMode rejects for its SMB or FTP send mode. CreateCollection
' builds new entries, while MoveCollection overwrites existing destination entries flagged INS or
' UPD with source entries flagged as moved. The Convert overloads keep every entry: they start
' from defaults and copy same-named properties by reflection. Every route maps the edit flag
' through CCommon.GetEditFlag.
Option Strict On

Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V401toV34.Common

Namespace V401toV34.Address
    ''' <summary>各機能のデータを変換するクラスです。</summary>
    Public Class CAbbr

        ''' <summary>
        ''' Builds a new collection in source order, leaving out rejected entries, so the result can
        ''' be shorter than the source and its positions need not match. An empty source gives an
        ''' empty collection.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbrCollection) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbrCollection
            Dim destList As New DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbrCollection

            For Each source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbr In sourceList
                If (IsEnableSendMode(source)) Then
                    ' Passing Nothing makes ConvertItem create the destination object itself.
                    destList.Add(ConvertItem(source, Nothing))
                End If
            Next

            Return destList
        End Function

        ''' <summary>
        ''' Overwrites items of destList in place and adds or removes none. Returns how many were
        ''' written. Example: with five destination items, intStartIndex 2, items 2 and 4 flagged
        ''' INS or UPD and item 3 flagged otherwise, the slots are {2, 4}. If three accepted moved
        ''' source entries follow, the first goes to item 2, the second to item 4, the third is
        ''' skipped, and 2 is returned.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbrCollection, _
            ByRef destList As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbrCollection, _
            ByVal intStartIndex As Integer) As Integer
            Dim idx() As Integer = Nothing
            Dim idxCount As Integer = 0
            Dim index As Integer
            Dim i As Integer = 0
            Dim source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbr

            With destList
                ' When intStartIndex is beyond the last item, or destList is empty, nothing is
                ' scanned and 0 is returned.
                If (intStartIndex <= .Count - 1) Then
                    'まず移動元を読み
                    For index = intStartIndex To .Count - 1
                        Select Case .Item(index).EditFlag
                            Case DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.INS, _
                             DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.UPD
                                ' The array grows by one for each match, so slot indexes stay in
                                ' ascending destination order.
                                ReDim Preserve idx(idxCount)
                                idx(idxCount) = index
                                idxCount += 1
                            Case Else
                        End Select
                    Next

                    'もし移動元が無ければ吹き抜ける
                    If (idxCount > 0) Then
                        'ひとつづつ見ていく
                        For Each source In sourceList
                            ' Only source entries flagged MOV_INS, MOV_UPD or MOV take part.
                            ' Entries with other flags are skipped even when their send mode is
                            ' allowed.
                            Select Case source.EditFlag
                                Case DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.MOV_INS, _
                                     DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.MOV_UPD, _
                                     DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.MOV
                                    If (IsEnableSendMode(source)) Then

                                        ' Each accepted entry takes the next collected slot.
                                        ' Accepted moved entries beyond the INS/UPD slots are not
                                        ' written.
                                        ' The existing item is passed, so no new object is created
                                        ' and the return value is not needed.
                                        If i >= idxCount Then Exit For
                                        ' ConvertItem also replaces the slot's EditFlag with the
                                        ' mapped flag of the source, so the INS or UPD value that
                                        ' selected the slot is not kept.
                                        ConvertItem(source, .Item(idx(i)))
                                        ' i is both the next slot to fill and the count that is
                                        ' returned.
                                        i += 1
                                    End If
                            End Select
                        Next
                    End If
                End If
            End With

            '移動した数を返す
            Return i
        End Function

        ''' <summary>利用可能な宛先データか否か</summary>
        ''' <remarks>M564以降はSMB宛先4,5,6の利用が禁止されたため、宛先は4,5,6以外のみコピー可能とする</remarks>
        Private Shared Function IsEnableSendMode(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbr) As Boolean
            ' Only these three send modes are rejected. Every other value, including ones not
            ' listed here, is accepted.
            Select Case source.WhatIsMySendMode()
                Case DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.SendModeType.SmbFtpSeparate, _
                     DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.SendModeType.SmbMode, _
                     DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.SendModeType.FtpMode
                    Return False
                Case Else
                    Return True
            End Select
        End Function

        ''' <summary>
        ''' Fills dest in place when given, or else creates it. ByRef lets a caller's Nothing
        ''' variable receive the new object, and the same object is returned. Nested objects such as
        ''' SendConfiguration and FaxConfiguration are assigned into, not created, so dest must
        ''' already hold them.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbr, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbr) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbr


            If (dest Is Nothing) Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbr()
            End If

            With dest
                .AbbrNo = source.AbbrNo
                .Name = source.Name
                .SearchKey = source.SearchKey
                .IsWellUse = source.IsWellUse
                .EnableCommunicationSetting = source.EnableCommunicationSetting

                ' A new ReferLicence replaces whatever dest held. Only the level comes from the
                ' source, while the usage is fixed to "Level" and the group number to "0" whatever
                ' the source says.
                .ReferLicence = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.Parameter.CReferLicence()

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

                        With .WebDavMode
                            .Address = source.SendConfiguration.AddressInfo.WebDavMode.Address
                            .Folder = source.SendConfiguration.AddressInfo.WebDavMode.Folder
                            .IsProxy = source.SendConfiguration.AddressInfo.WebDavMode.IsProxy
                            .IsSsl = source.SendConfiguration.AddressInfo.WebDavMode.IsSsl
                            .Password = source.SendConfiguration.AddressInfo.WebDavMode.Password
                            .PortNo = source.SendConfiguration.AddressInfo.WebDavMode.PortNo
                            .User = source.SendConfiguration.AddressInfo.WebDavMode.User
                        End With
                        .AbbrNo = source.SendConfiguration.AddressInfo.AbbrNo
                        .GroupAbbrNo = source.SendConfiguration.AddressInfo.GroupAbbrNo

                        .SmimeSetting.AddressNo = source.SendConfiguration.AddressInfo.SmimeSetting.AddressNo
                        .SmimeSetting.AddressType = source.SendConfiguration.AddressInfo.SmimeSetting.AddressType
                        .SmimeSetting.CertSize = source.SendConfiguration.AddressInfo.SmimeSetting.CertSize
                        .SmimeSetting.CertData = source.SendConfiguration.AddressInfo.SmimeSetting.CertData
                        .SmimeData = source.SendConfiguration.AddressInfo.SmimeData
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
                                ' The source holds these resolution flags as strings and the
                                ' target as Booleans, so each one passes through ChengeBoolean.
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

                ' Set last, so the mapped flag is the one left on dest.
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)

            End With

            Return dest

        End Function

        ''' <summary>
        ''' An empty string gives False, and so does Nothing, because VB compares Nothing equal to
        ''' "". Any other string is parsed by CBool: "True" or "False", or a numeric string where
        ''' "0" gives False and other numbers give True. Any other text throws InvalidCastException.
        ''' </summary>
        Private Shared Function ChengeBoolean(ByVal strParam As String) As Boolean
            If (strParam = "") Then
                Return False
            Else
                Return CBool(strParam)
            End If
        End Function

        ''' <summary>
        ''' Unlike CreateCollection, this applies no send-mode filter, so there is one output per
        ''' input, in the same order.
        ''' </summary>
        Public Shared Function Convert(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbrCollection) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbrCollection
            Dim destList As New DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbrCollection

            For Each source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbr In sourceList
                destList.Add(Convert(source))
            Next

            Return destList
        End Function

        ''' <summary>
        ''' Builds a new entry by reflection instead of the field-by-field copy of ConvertItem, so
        ''' the fixed ReferLicence values set there do not apply here.
        ''' </summary>
        Public Shared Function Convert(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbr) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbr
            Dim dest As New DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbr()

            ' Defaults go first, so properties that reflection does not match keep their default
            ' values. The edit flag is assigned after the transfer, so the mapped value overrides
            ' anything reflection copied into it.
            dest.SetDefault(True)

            ''プロパティ名の同じ物については自動変換
            CTransferByReflection.Transfer(source, CObj(dest))

            ''特殊な物についてはプログラムで設定

            dest.EditFlag = CCommon.GetEditFlag(source.EditFlag)

            Return dest
        End Function

    End Class
End Namespace
