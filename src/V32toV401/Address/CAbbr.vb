' Converts CAbbr address entries from the DataObjectV32 model into the DataObjectV401 model.
' CreateCollection builds a fresh destination collection, while MoveCollection writes over entries
' already present in a destination collection. Both skip source entries that IsEnableSendMode
' rejects and pass each accepted entry to ConvertItem, which does the field-by-field mapping.
' ConvertItem either fills a destination object supplied by the caller or creates one, so the same
' mapping serves both paths. No state is kept between calls: every method is Shared and works only
' on its arguments.
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common

Namespace V32toV401.Address
    Public Class CAbbr
        ''' <summary>
        ''' Builds a new collection in source order with one converted entry per accepted source
        ''' entry. Entries whose send mode is GROUP, RELAYLOGIN or RELAYSEARCH are dropped, so the
        ''' result can be shorter than sourceList, and an empty source gives an empty collection.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As v3.DataObjectV32.Device.Address.CAbbrCollection) As v4.DataObjectV401.Device.Address.CAbbrCollection
            Dim m_myObjectList As New v4.DataObjectV401.Device.Address.CAbbrCollection
            For Each m_item As v3.DataObjectV32.Device.Address.CAbbr In sourceList
                If IsEnableSendMode(m_item) Then
                    ' Passing Nothing makes ConvertItem allocate a new destination object for each
                    ' entry.
                    m_myObjectList.Add(ConvertItem(m_item, Nothing))
                End If
            Next
            Return m_myObjectList
        End Function

        ''' <summary>
        ''' Reuses existing destination slots. Entries of destList from intStartIndex on whose
        ''' EditFlag is INSERT or UPDATE are overwritten, in index order, by converted source
        ''' entries whose EditFlag is INSERT, UPDATE or DELETE and whose send mode is accepted. The
        ''' return value is the number of slots overwritten, at most the smaller of those two
        ''' counts. For example, if destList holds five entries, intStartIndex is 2 and the flags at
        ''' indices 2 and 4 are INSERT or UPDATE, then three qualifying source entries fill indices
        ''' 2 and 4 with the first two, the third is ignored, and 2 is returned.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As v3.DataObjectV32.Device.Address.CAbbrCollection, ByRef destList As v4.DataObjectV401.Device.Address.CAbbrCollection, _
                                         ByVal intStartIndex As Integer) As Integer
            Dim m_IntIndex As Integer
            ' Holds the destList indices that may be overwritten, in ascending order; it stays
            ' Nothing if none qualify.
            Dim m_AryIndex() As Integer = Nothing
            ' Number of indices collected in m_AryIndex.
            Dim m_intargIndex As Integer = 0
            ' Number of destination slots already overwritten; this is also the return value.
            Dim m_intArgCount As Integer = 0

            With destList
                ' Nothing happens and 0 is returned unless intStartIndex is at most Count - 1,
                ' that is, unless at least one entry remains from intStartIndex on.
                If intStartIndex <= .Count - 1 Then
                    For m_IntIndex = intStartIndex To .Count - 1
                        Select Case .Item(m_IntIndex).EditFlag
                            Case v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.INSERT, v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.UPDATE
                                ' The array grows by one element per match, and Preserve keeps the
                                ' indices found so far.
                                ReDim Preserve m_AryIndex(m_intargIndex)
                                m_AryIndex(m_intargIndex) = m_IntIndex
                                m_intargIndex += 1
                            Case Else
                        End Select
                    Next
                    ' If there is no writable slot, the source list isn't walked at all and 0 is
                    ' returned.
                    If m_intargIndex > 0 Then
                        For Each m_myObject As v3.DataObjectV32.Device.Address.CAbbr In sourceList
                            Select Case m_myObject.EditFlag
                                Case v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.INSERT, v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.UPDATE, v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.DELETE
                                    ' The count check stops writing once every collected slot has
                                    ' been used; later qualifying source entries are skipped
                                    ' rather than added.
                                    If IsEnableSendMode(m_myObject) AndAlso m_intArgCount < m_intargIndex Then
                                        ConvertItem(m_myObject, .Item(m_AryIndex(m_intArgCount)))
                                        m_intArgCount += 1
                                    End If
                                Case Else
                            End Select
                        Next

                    End If
                End If
            End With
            Return m_intArgCount
        End Function

        ''' <summary>
        ''' Decides whether a source entry is converted at all. The GROUP, RELAYLOGIN and
        ''' RELAYSEARCH send modes return False and every other value returns True, so both
        ''' collection methods leave entries of those three modes out.
        ''' </summary>
        Private Shared Function IsEnableSendMode(ByVal source As v3.DataObjectV32.Device.Address.CAbbr) As Boolean
            Select Case source.WhatIsMySendMode
                Case CEnumDefine.SendModeType.GROUP, CEnumDefine.SendModeType.RELAYLOGIN, CEnumDefine.SendModeType.RELAYSEARCH
                    Return False
                Case Else
                    Return True
            End Select
        End Function

        ''' <summary>
        ''' Maps one source entry onto dest field by field and returns dest. When dest is Nothing, a
        ''' new object is created, and because dest is ByRef the caller's variable is set to it as
        ''' well; otherwise the existing object is updated and keeps any members this method doesn't
        ''' assign. Nested members such as SendConfiguration and FaxConfiguration, and their
        ''' sub-objects, aren't created here but are written through as they already exist on dest
        ''' and read from source, so none of them may be Nothing on either side.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As v3.DataObjectV32.Device.Address.CAbbr, ByRef dest As v4.DataObjectV401.Device.Address.CAbbr) As v4.DataObjectV401.Device.Address.CAbbr
            If dest Is Nothing Then dest = New v4.DataObjectV401.Device.Address.CAbbr
            With dest
                .AbbrNo = source.AbbrNo
                .Name = source.Name
                .SearchKey = source.SearchKey
                .IsWellUse = source.IsWellUse
                .EnableCommunicationSetting = source.EnableCommunicationSetting
                ' ReferLicence is always replaced with a new object, which discards any earlier
                ' values on dest. Only ReferPossibleLevel comes from source, while UseReferLicence
                ' and ReferGroupNo get the fixed values "Level" and "0".
                .ReferLicence = New v4.DataObjectV401.Device.Address.Parameter.CReferLicence
                .ReferLicence.UseReferLicence = "Level"
                .ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
                .ReferLicence.ReferGroupNo = "0"
                ' Unlike ReferLicence, SendConfiguration is filled member by member into the
                ' object that already exists on dest.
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
                            ' The v3 Ifax capability and resolution values pass through
                            ' Common.CCommon.ChengeBoolean before being stored in the Is-prefixed
                            ' v4 properties. The paper and compression flags below are assigned
                            ' directly.
                            .IsIfaxCapability = Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.IfaxCapability)
                            With .ResolutionCapability
                                .IsResol200_100 = Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_100)
                                .IsResol200_200 = Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_200)
                                .IsResol300_300 = Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol300_300)
                                .IsResol400_400 = Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol400_400)
                                .IsResol600_600 = Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol600_600)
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
                ' The edit flag goes through Common.CCommon.GetEditFlag rather than being assigned
                ' directly, because source and destination each use their own
                ' CEnumDefine.EEditFlag type.
                .EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)
            End With
            Return dest
        End Function
    End Class
End Namespace
