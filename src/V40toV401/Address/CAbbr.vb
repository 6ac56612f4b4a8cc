' Converts V40 address-book abbreviation entries into their V401 form. CreateCollection builds a
' new V401 collection, while MoveCollection overwrites chosen entries of an existing V401
' collection in place. Both methods pass each source entry through IsEnableSendMode and hand every
' entry that passes to ConvertItem, which copies the fields one by one. MoveCollection picks its
' target slots by the V401 EditFlag and its source entries by the V40 EditFlag, so the EditFlag
' mapping done last in ConvertItem decides what the overwritten slots carry. All four members are
' Shared and the class keeps no state between calls.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV401.Common

Namespace V40toV401.Address
    Public Class CAbbr

        ''' <summary>
        ''' CAbbrCollection‚ÌV‚µ‚¢ƒCƒ“ƒXƒ^ƒ“ƒX‚ð¶¬‚µˆÚs‚³‚¹‚é
        ''' </summary>
        ''' <param name="sourceList"></param>
        ''' <returns></returns>
        Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbrCollection) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbrCollection
            ' The result is always a new collection. Dropped entries leave no gap: for a 4-entry
            ' source whose 2nd entry is PCIFax, the result holds 3 entries and the 3rd source
            ' entry lands at index 1. An empty source gives an empty collection.
            Dim abbrCollectionDest As New DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbrCollection()
            ' Entries are visited in source order, so the kept entries keep their relative order
            ' in the result.
            For Each abbr As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbr In sourceList
                If (IsEnableSendMode(abbr) = True) Then
                    ' Passing Nothing as dest makes ConvertItem allocate the V401 object. The
                    ' added item carries the source EditFlag as mapped by CCommon.GetEditFlag.
                    abbrCollectionDest.Add(ConvertItem(abbr, Nothing))
                End If
            Next
            Return abbrCollectionDest
        End Function

        ''' <summary>
        ''' “¯ˆê‚ÌCollectionƒIƒuƒWƒFƒNƒg‚É’locollection“àŒð‘ã‚µƒfƒ‹ƒ^î•ñ‚ð“n‚·
        ''' </summary>
        ''' <param name="sourceList"></param>
        ''' <param name="destList"></param>
        ''' <returns></returns>
        Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbrCollection, _
                                                    ByRef destList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbrCollection, _
                                                    ByVal intStartIndex As Integer) As Integer
            ' ix walks destList, iy counts the recorded slots, and iz counts the slots actually
            ' overwritten; iz is also the return value.
            Dim ix As Integer, iy As Integer = 0, iz As Integer = 0
            ' intIndex stays Nothing until the first Update or Delete slot is found. It is only
            ' indexed once iy > 0, so the Nothing array is never read.
            Dim intIndex() As Integer = Nothing
            With destList
                ' The scan runs only when intStartIndex is below .Count. Otherwise dest is
                ' left untouched and 0 is returned.
                If (intStartIndex < .Count) Then
                    ' Entries before intStartIndex are never touched. Example: with Count 5,
                    ' intStartIndex 2 and flags Update, None, Delete at indices 2 to 4, intIndex
                    ' becomes {2, 4} and iy is 2.
                    For ix = intStartIndex To .Count - 1
                        ' Reading EditFlag needs .Item(ix) to be non-Nothing. For the same reason,
                        ' ConvertItem later receives an existing object and fills it rather than
                        ' allocating a new one.
                        Select Case .Item(ix).EditFlag
                            Case DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Update, DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Delete
                                ' The array grows by one element per match, so slot indices stay
                                ' ascending, which is the order in which they are filled.
                                ReDim Preserve intIndex(iy)
                                intIndex(iy) = ix
                                iy += 1
                            Case Else
                        End Select
                    Next
                    ' With no Update or Delete slot, sourceList is never read and 0 is returned.
                    If (iy > 0) Then
                        For Each abbr As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbr In sourceList
                            Select Case abbr.EditFlag
                                ' Source entries with any other flag are skipped and do not use up
                                ' a slot.
                                Case DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.None, _
                                        DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Add, _
                                        DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Update
                                    ' Both filters must pass. Continuing the example, source
                                    ' entries A (Add, sendable), B (None, PCIFax) and C (Update,
                                    ' sendable) write A into slot 2 and C into slot 4, and 2 is
                                    ' returned.
                                    If (IsEnableSendMode(abbr) = True) Then
                                        ' Each qualifying source entry takes the next recorded
                                        ' slot; qualifying entries beyond the slots are not
                                        ' written. The slot's Update or Delete flag is
                                        ' replaced by the source's mapped EditFlag.
                                        If iz >= iy Then Exit For
                                        ' The existing slot object is filled field by field
                                        ' through ConvertItem's ByRef dest, so that index keeps
                                        ' the same object. The function's return value is not
                                        ' needed here.
                                        ConvertItem(abbr, .Item(intIndex(iz)))
                                        iz += 1
                                    End If
                                Case Else
                            End Select
                        Next
                    End If
                End If
            End With
            ' Recorded slots at or beyond this count keep their old data and their Update or
            ' Delete flag, so the caller can tell how many were reused.
            Return iz
        End Function

        ''' <summary>
        ''' Žw’è‚³‚ê‚½‘—M‚Å‚«‚éƒ‚[ƒh‰Û”»’è
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        Private Shared Function IsEnableSendMode(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbr) As Boolean
            ' The three listed modes return False, which makes both CreateCollection and
            ' MoveCollection skip the entry. Every other SendModeType value is accepted.
            Select Case source.WhatIsMySendMode()
                Case DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.SendModeType.Unknown, _
                        DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.SendModeType.PCIFax, _
                        DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.SendModeType.PCWebDav
                    Return False
                Case Else
                    Return True
            End Select
        End Function

        ''' <summary>
        ''' Address¨AddressŒ^ŠÖ”
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbr, _
                                                 ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbr) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbr
            ' dest is ByRef. A caller passing a Nothing variable gets the new object in that
            ' variable as well as in the return value. A caller passing an existing object has its
            ' fields overwritten in place and gets the same reference back.
            If (dest Is Nothing) Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbr
            End If
            ' Apart from ReferLicence, the nested objects (SendConfiguration, FaxConfiguration and
            ' everything beneath them) are read straight off dest and not created here. They must
            ' therefore already exist, whether dest came from the caller or was just constructed
            ' above.
            With dest
                .AbbrNo = source.AbbrNo
                .Name = source.Name
                .SearchKey = source.SearchKey
                ' Top-level values are copied by plain assignment with no conversion; only
                ' ReferLicence, the Ifax capability values and EditFlag are handled differently
                ' below.
                .IsWellUse = source.IsWellUse
                .EnableCommunicationSetting = source.EnableCommunicationSetting
                'V‹KzFReferLicence‚Ì‰Šú‰»‚Æ’l‚Ì‘ã“ü‚ðs‚¤
                .ReferLicence = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.Parameter.CReferLicence()
                ' UseReferLicence and ReferGroupNo get the same fixed strings for every converted
                ' entry, whatever the source held.
                .ReferLicence.UseReferLicence = "Level"
                .ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
                .ReferLicence.ReferGroupNo = "0"
                ' Settings for every destination kind (email, FTP, SMB, box, fax, IFAX, SIP fax,
                ' IP-address fax, WebDAV) are copied regardless of which SendMode the entry uses,
                ' so values of unused modes carry over too.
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
                    ' TargetAddressType is copied unchanged alongside SendGroup and the
                    ' notification and email settings.
                    .TargetAddressType = source.SendConfiguration.TargetAddressType
                    With .AddressInfo
                        .SendMode = source.SendConfiguration.AddressInfo.SendMode
                        ' Email
                        With .EmailMode
                            .ToInfo = source.SendConfiguration.AddressInfo.EmailMode.ToInfo
                        End With
                        ' ftp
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
                        ' smb
                        With .SmbMode
                            .Host = source.SendConfiguration.AddressInfo.SmbMode.Host
                            .User = source.SendConfiguration.AddressInfo.SmbMode.User
                            .Password = source.SendConfiguration.AddressInfo.SmbMode.Password
                            .Folder = source.SendConfiguration.AddressInfo.SmbMode.Folder
                        End With
                        ' box
                        With .BoxMode
                            .Name = source.SendConfiguration.AddressInfo.BoxMode.Name
                            .BoxID = source.SendConfiguration.AddressInfo.BoxMode.BoxID
                        End With
                        ' fax
                        With .FaxMode
                            .PhoneNumber = source.SendConfiguration.AddressInfo.FaxMode.PhoneNumber
                        End With
                        ' ifax
                        With .IfaxMode
                            .ToInfo = source.SendConfiguration.AddressInfo.IfaxMode.ToInfo
                        End With
                        'SipFax
                        With .SipFaxMode
                            .PhoneNumber = source.SendConfiguration.AddressInfo.SipFaxMode.PhoneNumber
                        End With
                        ' The IP-address fax block copies only Host and PortNo.
                        With .IPAddressFaxMode ' 3.2
                            .Host = source.SendConfiguration.AddressInfo.IPAddressFaxMode.Host
                            .PortNo = source.SendConfiguration.AddressInfo.IPAddressFaxMode.PortNo
                        End With
                        'WebDav
                        With .WebDavMode
                            .Address = source.SendConfiguration.AddressInfo.WebDavMode.Address
                            .Folder = source.SendConfiguration.AddressInfo.WebDavMode.Folder
                            .IsProxy = source.SendConfiguration.AddressInfo.WebDavMode.IsProxy
                            .IsSsl = source.SendConfiguration.AddressInfo.WebDavMode.IsSsl
                            .Password = source.SendConfiguration.AddressInfo.WebDavMode.Password
                            .PortNo = source.SendConfiguration.AddressInfo.WebDavMode.PortNo
                            .User = source.SendConfiguration.AddressInfo.WebDavMode.User
                        End With
                        ' AddressInfo has its own AbbrNo and GroupAbbrNo, copied separately from
                        ' the entry-level AbbrNo set earlier.
                        .AbbrNo = source.SendConfiguration.AddressInfo.AbbrNo
                        .GroupAbbrNo = source.SendConfiguration.AddressInfo.GroupAbbrNo

                        ' SmimeSetting is filled field by field on dest's existing object, while
                        ' SmimeData is assigned as a single value.
                        .SmimeSetting.AddressNo = source.SendConfiguration.AddressInfo.SmimeSetting.AddressNo
                        .SmimeSetting.AddressType = source.SendConfiguration.AddressInfo.SmimeSetting.AddressType
                        .SmimeSetting.CertSize = source.SendConfiguration.AddressInfo.SmimeSetting.CertSize
                        .SmimeSetting.CertData = source.SendConfiguration.AddressInfo.SmimeSetting.CertData
                        'SmimeEncryption
                        .SmimeData = source.SendConfiguration.AddressInfo.SmimeData

                    End With
                End With
                With .FaxConfiguration
                    ' The fax block copies the network fax model, the common line and transmission
                    ' options, the send options with their timer, and the Ifax capability tree.
                    .NetworkFaxMode.Model = source.FaxConfiguration.NetworkFaxMode.Model
                    With .FaxCommonMode
                        .FaxCapability = source.FaxConfiguration.FaxCommonMode.FaxCapability
                        With .CommLine
                            .IsAutoInfo = source.FaxConfiguration.FaxCommonMode.CommLine.IsAutoInfo
                            .Line = source.FaxConfiguration.FaxCommonMode.CommLine.Line
                        End With
                        ' 3.2 start
                        .IsOverseas = source.FaxConfiguration.FaxCommonMode.IsOverseas
                        ' 3.2 end
                        'ECM OFF
                        .IsEcmOFF = source.FaxConfiguration.FaxCommonMode.IsEcmOFF
                        .IsV34ModemOFF = source.FaxConfiguration.FaxCommonMode.IsV34ModemOFF
                        ' 3.2 start
                        With .InOutSide
                            .Enable = source.FaxConfiguration.FaxCommonMode.InOutSide.Enable
                            .Side = source.FaxConfiguration.FaxCommonMode.InOutSide.Side
                        End With
                        ' 3.2 end
                        .NumberOfOriginal = source.FaxConfiguration.FaxCommonMode.NumberOfOriginal
                        .IsCheck = source.FaxConfiguration.FaxCommonMode.IsCheck
                    End With
                    With .FaxSendMode
                        .IsQuickSend = source.FaxConfiguration.FaxSendMode.IsQuickSend
                        .IsPasswordSend = source.FaxConfiguration.FaxSendMode.IsPasswordSend
                        .IsPollingSend = source.FaxConfiguration.FaxSendMode.IsPollingSend
                        .IsFCode = source.FaxConfiguration.FaxSendMode.IsFCode
                        .IdSend = source.FaxConfiguration.FaxSendMode.IdSend
                        'Initial set timer setting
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
                            ' The V40 Ifax capability and resolution values pass through
                            ' CCommon.ChengeBoolean into the Is-prefixed V401 properties. Paper
                            ' width and compression flags have the same names on both sides and
                            ' are assigned directly.
                            .IsIfaxCapability = CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.IfaxCapability)
                            With .ResolutionCapability
                                .IsResol200_100 = CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_100)
                                .IsResol200_200 = CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_200)
                                .IsResol300_300 = CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol300_300)
                                .IsResol400_400 = CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol400_400)
                                .IsResol600_600 = CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol600_600)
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
                ' The V40 and V401 EEditFlag enums live in different namespaces, so the value goes
                ' through CCommon.GetEditFlag instead of direct assignment. It is set after all
                ' data fields.
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)
            End With
            ' This is the same object that the caller's ByRef dest variable now references.
            Return dest
        End Function

    End Class
End Namespace
