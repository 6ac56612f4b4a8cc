' Converts address-book abbreviation entries from the V32 data objects to the V31 ones, by two
' separate routes. CreateCollection and MoveCollection keep only entries whose send mode passes
' IsEnableSendMode, and copy them field by field through ConvertItem, either into a new collection
' or over existing slots of a destination collection. The two Convert overloads keep every entry
' and fill a defaulted V31 object by reflection instead. Both routes finish by mapping the edit
' flag through CCommon.GetEditFlag, so that step happens after all other copying.
Namespace V32toV31.Address
    Public Class CAbbr

        ''' <summary>
        ''' Builds a new V31 collection in source order, skipping entries whose send mode
        ''' IsEnableSendMode rejects. An empty source, or one where every entry is rejected, yields
        ''' an empty collection.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As v3.DataObjectV32.Device.Address.CAbbrCollection) As v3.DataObjectV31.Device.Address.CAbbrCollection
            Dim ret As New v3.DataObjectV31.Device.Address.CAbbrCollection
            For Each v32 As v3.DataObjectV32.Device.Address.CAbbr In sourceList
                ' Rejected entries are left out entirely, so the result can be shorter than
                ' sourceList.
                If Not IsEnableSendMode(v32) Then Continue For
                ' Passing Nothing makes ConvertItem allocate a fresh V31 entry for each kept item.
                ret.Add(ConvertItem(v32, Nothing))
            Next v32
            Return ret
        End Function


        ''' <summary>
        ''' Overwrites edit-flagged slots of destList, from intStartIndex onward, with V32 entries
        ''' that are themselves flagged Delete, ExceptionDelete or Update and pass IsEnableSendMode,
        ''' and returns how many slots were written. Slots and source entries are paired in order.
        ''' Example: destList has 5 entries, intStartIndex is 2, and slots 2 and 4 are flagged
        ''' Update or Delete, so index becomes {2, 4}. With three eligible source entries, the first
        ''' goes to slot 2, the second to slot 4, the third meets the limit, and the result is 2.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As v3.DataObjectV32.Device.Address.CAbbrCollection, _
                                       ByRef destList As v3.DataObjectV31.Device.Address.CAbbrCollection, _
                                       ByVal intStartIndex As Integer) As Integer

            Dim i As Integer
            ' Positions in destList that may be overwritten; stays Nothing until the first
            ' matching slot is found.
            Dim index() As Integer = Nothing
            Dim intEditCount As Integer = 0

            ' Count of source entries already written, which is also the next position to use in
            ' index.
            Dim intSend As Integer = 0

            ' Nothing is done unless at least one slot remains from intStartIndex to the end of
            ' destList.
            If intStartIndex <= (destList.Count - 1) Then

                ' Only slots already flagged Update or Delete are candidates; other slots are
                ' never overwritten.
                For i = intStartIndex To (destList.Count - 1)
                    Select Case destList(i).EditFlag
                        Case v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Update, v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Delete
                            ' Grows the array by one element each time, keeping the positions
                            ' already stored.
                            ReDim Preserve index(intEditCount)
                            index(intEditCount) = i
                            intEditCount = intEditCount + 1
                    End Select
                Next

                ' With no editable slot the source is not read at all and 0 is returned.
                If intEditCount > 0 Then
                    For Each item As v3.DataObjectV32.Device.Address.CAbbr In sourceList
                        Select Case item.EditFlag
                            Case v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Delete, _
                                 v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.ExceptionDelete, _
                                 v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Update

                                If IsEnableSendMode(item) Then
                                    ' Checked only after the send-mode test, so skipped entries
                                    ' never end the loop; once every collected slot is used, the
                                    ' remaining source entries are ignored.
                                    If intSend >= intEditCount Then Exit For
                                    ' ConvertItem writes into the existing slot object, so fields
                                    ' it does not set keep the values that slot held before.
                                    ConvertItem(item, destList(index(intSend)))
                                    intSend = intSend + 1
                                End If
                        End Select
                    Next
                End If
            End If
            Return intSend
        End Function

        ''' <summary>
        ''' Decides whether an entry takes part in CreateCollection and MoveCollection: the three
        ''' SMTP send modes and CheckerWithSavedRules give False, and every other mode gives True.
        ''' </summary>
        Private Shared Function IsEnableSendMode(ByVal source As v3.DataObjectV32.Device.Address.CAbbr) As Boolean
            Select Case source.WhatIsMySendMode
                Case v3.DataObjectV32.Device.Common.CEnumDefine.SendModeType.SmtpForTwain, _
                     v3.DataObjectV32.Device.Common.CEnumDefine.SendModeType.SmtpForThirdParty, _
                     v3.DataObjectV32.Device.Common.CEnumDefine.SendModeType.SmtpForScanToMe
                    Return False
                Case v3.DataObjectV32.Device.Common.CEnumDefine.SendModeType.CheckerWithSavedRules
                    Return False
                Case Else
                    Return True
            End Select
        End Function

        ''' <summary>
        ''' Copies an entry field by field into dest, creating dest when it is Nothing, and returns
        ''' that same object; because dest is ByRef, a caller's Nothing variable is also left
        ''' pointing at the new object. Nested members such as SendConfiguration, AddressInfo and
        ''' FaxConfiguration are written into rather than created, so they must already exist on
        ''' dest. Members not listed here are not touched.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As v3.DataObjectV32.Device.Address.CAbbr, ByRef dest As v3.DataObjectV31.Device.Address.CAbbr) As v3.DataObjectV31.Device.Address.CAbbr

            If dest Is Nothing Then dest = New v3.DataObjectV31.Device.Address.CAbbr

            With dest
                .AbbrNo = source.AbbrNo
                .Name = source.Name
                .SearchKey = source.SearchKey
                .IsWellUse = source.IsWellUse
                .EnableCommunicationSetting = source.EnableCommunicationSetting

                '-----------------
                ' Refer Licence
                '-----------------
                .ReferLicence = New v3.DataObjectV31.Device.Address.Parameter.CReferLicence
                ' ReferLicence is replaced with a new object each time: usage is fixed to "Level"
                ' and the group number to "0", and only the permitted level comes from source,
                ' unlike CGroupAbbr, which copies all three.
                .ReferLicence.UseReferLicence = "Level"
                .ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
                .ReferLicence.ReferGroupNo = "0"

                '-----------------------
                ' Send Configuration
                '-----------------------
                With .SendConfiguration
                    .SendGroup = source.SendConfiguration.SendGroup
                    .NotificationMode.IsNotification = source.SendConfiguration.NotificationMode.IsNotification
                    .NotificationMode.EmailMode.ToInfo = source.SendConfiguration.NotificationMode.EmailMode.ToInfo
                    .EmailInfo.SubjectNo = source.SendConfiguration.EmailInfo.SubjectNo
                    .EmailInfo.ContentsNo = source.SendConfiguration.EmailInfo.ContentsNo
                    .TargetAddressType = source.SendConfiguration.TargetAddressType

                    '-----------------------
                    ' AddressInfo
                    '-----------------------
                    With .AddressInfo
                        .SendMode = source.SendConfiguration.AddressInfo.SendMode
                        .EmailMode.ToInfo = source.SendConfiguration.AddressInfo.EmailMode.ToInfo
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
                        .FaxMode.PhoneNumber = source.SendConfiguration.AddressInfo.FaxMode.PhoneNumber
                        .IfaxMode.ToInfo = source.SendConfiguration.AddressInfo.IfaxMode.ToInfo
                        .SipFaxMode.PhoneNumber = source.SendConfiguration.AddressInfo.SipFaxMode.PhoneNumber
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

                '-----------------------
                ' Fax configuration
                '-----------------------
                With .FaxConfiguration

                    ' Fax (Net)
                    .NetworkFaxMode.Model = source.FaxConfiguration.NetworkFaxMode.Model

                    ' Fax(Net, Lan) Common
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

                    ' Fax(Net, Lan, Lan-Fax) Send Mode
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

                    ' IFax
                    With .IfaxMode

                        ' Capability
                        With .Capability
                            .IfaxCapability = source.FaxConfiguration.IfaxMode.Capability.IfaxCapability

                            ' ResolutionCapability
                            With .ResolutionCapability
                                ' The V32 resolution flags are strings while the V31 ones are
                                ' Boolean, so each goes through ChengeBoolean.
                                .IsResol200_100 = ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_100)
                                .IsResol200_200 = ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_200)
                                .IsResol300_300 = ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol300_300)
                                .IsResol400_400 = ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol400_400)
                                .IsResol600_600 = ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol600_600)
                            End With

                            ' PaperCapability
                            With .PaperCapability
                                .IsFaxOriginalWidth1 = source.FaxConfiguration.IfaxMode.Capability.PaperCapability.IsFaxOriginalWidth1
                                .IsFaxOriginalWidth2 = source.FaxConfiguration.IfaxMode.Capability.PaperCapability.IsFaxOriginalWidth2
                                .IsFaxOriginalWidth3 = source.FaxConfiguration.IfaxMode.Capability.PaperCapability.IsFaxOriginalWidth3
                            End With

                            ' Compression
                            With .Compression
                                .IsMh = source.FaxConfiguration.IfaxMode.Capability.Compression.IsMh
                                .IsMr = source.FaxConfiguration.IfaxMode.Capability.Compression.IsMr
                                .IsMmr = source.FaxConfiguration.IfaxMode.Capability.Compression.IsMmr
                                .IsJbig = source.FaxConfiguration.IfaxMode.Capability.Compression.IsJbig
                            End With
                        End With
                    End With
                End With
                ' Set last, converting the V32 edit flag to its V31 counterpart through the shared
                ' CCommon helper.
                .EditFlag = v4.DataConvertV401.UnityToUnity.V32toV31.Common.CCommon.GetEditFlag(source.EditFlag)
            End With
            Return dest
        End Function

        ''' <summary>
        ''' An empty string becomes False; anything else goes to CBool, so "True", "False" or a
        ''' numeric string such as "0" (False) or "1" (True) converts, and other text throws
        ''' InvalidCastException.
        ''' </summary>
        Private Shared Function ChengeBoolean(ByVal strParam As String) As Boolean
            If strParam = String.Empty Then Return False
            Return CBool(strParam)
        End Function

        ''' <summary>
        ''' Unlike CreateCollection, keeps every entry regardless of send mode, one output per input
        ''' in the same order, using the reflection-based overload below.
        ''' </summary>
        Public Shared Function Convert(ByVal sourceList As v3.DataObjectV32.Device.Address.CAbbrCollection) As v3.DataObjectV31.Device.Address.CAbbrCollection
            Dim destList As New v3.DataObjectV31.Device.Address.CAbbrCollection
            For Each v32 As v3.DataObjectV32.Device.Address.CAbbr In sourceList
                destList.Add(Convert(v32))
            Next v32
            Return destList
        End Function

        Public Shared Function Convert(ByVal source As v3.DataObjectV32.Device.Address.CAbbr) As v3.DataObjectV31.Device.Address.CAbbr
            Dim dest As New v3.DataObjectV31.Device.Address.CAbbr
            ' Defaults are set first so that members the transfer leaves unset keep their default
            ' values.
            dest.SetDefault(True)

            Dim retValue As Object = dest
            ' The defaulted object is handed to CTransferByReflection.Transfer through an
            ' Object-typed variable.
            CTransferByReflection.Transfer(source, retValue)

            ' Assigned after the transfer so the mapped V31 flag replaces whatever the transfer
            ' wrote to EditFlag.
            dest.EditFlag = v4.DataConvertV401.UnityToUnity.V32toV31.Common.CCommon.GetEditFlag(source.EditFlag)

            Return dest
        End Function

    End Class
End Namespace
