' Converts v3.0 address-book abbreviation entries into their v3.2 form, either by building a fresh
' v3.2 collection or by overwriting reusable slots in an existing one. CreateCollection and
' MoveCollection both screen each source entry with IsEnableSendMode, which drops WsScan, WpsPrint
' and MsPrint entries, and both pass the remaining entries to ConvertItem. ConvertItem copies each
' mapped field by hand and creates the destination entry only when it is Nothing. It translates
' the edit flag and the Ifax capability values through CCommon. MoveCollection writes only into
' destination entries flagged eMove or eNoChange, so the destination list must already hold such
' entries for anything to be written.
Imports V30Common = DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common
Imports V30Address = DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address
Imports V32Common = DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common
Imports V32Address = DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address
Imports V32Parameter = DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.Parameter
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common


Namespace V30toV32.Address

    ''' <summary>
    ''' Holds only Shared members and keeps no state between calls, so its methods need no instance
    ''' and can be called in any order.
    ''' </summary>
    Public Class CAbbr

        ''' <summary>
        ''' Create Destined DataObject From DataObject
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As V30Address.CAbbrCollection) As V32Address.CAbbrCollection
            ' A new collection is built on every call and the source list is only read. Entries
            ' that fail the send-mode test leave no entry, so the result can be shorter than
            ' sourceList, and it is empty when sourceList is empty or every entry is filtered out.
            Dim destList As New V32Address.CAbbrCollection
            For Each v30Item As V30Address.CAbbr In sourceList
                If IsEnableSendMode(v30Item) = True Then
                    ' Passing Nothing makes ConvertItem allocate a fresh v3.2 entry, so no
                    ' destination object is shared between source items.
                    destList.Add(ConvertItem(v30Item, Nothing))
                End If
            Next v30Item
            Return destList
        End Function

#Region "Update Collection"
        ''' <summary>
        ''' Writes converted items over existing entries of destList instead of appending, and
        ''' returns how many were written. Example: destList holds five entries, intStartIndex is 2,
        ''' and the flags at 2, 3 and 4 are eNoChange, eAdd and eMove, so the free slots are 2 and
        ''' 4. If sourceList has three eligible eAdd/eChange/eDelete items, the first two overwrite
        ''' entries 2 and 4, the third is not written, and the result is 2.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As V30Address.CAbbrCollection, ByRef destList As V32Address.CAbbrCollection, ByVal intStartIndex As Integer) As Integer
            Dim intAddCount As Integer
            Dim intCount As Integer
            ' Grows by one element per free slot through ReDim Preserve. It stays Nothing when no
            ' slot is found, and the intCount > 0 test prevents it from being read in that case.
            Dim intNoChangeIndex() As Integer = Nothing

            ' Get no change index
            intCount = 0
            With destList
                ' An intStartIndex past the last entry skips the scan and leaves intCount at 0, so
                ' the method returns 0 without touching destList.
                If intStartIndex <= .Count - 1 Then
                    For intAddCount = intStartIndex To .Count - 1
                        ' Only eMove and eNoChange entries count as free slots; entries with any
                        ' other flag are never overwritten.
                        Select Case .Item(intAddCount).EditFlag
                            Case V32Common.CEnumDefine.EEditFlag.eMove, _
                                 V32Common.CEnumDefine.EEditFlag.eNoChange
                                ReDim Preserve intNoChangeIndex(intCount)
                                intNoChangeIndex(intCount) = intAddCount
                                intCount += 1
                        End Select
                    Next
                End If
            End With

            ' intAddCount, used as the scan index above, is reset here so that it counts the slots
            ' actually filled.
            intAddCount = 0
            If intCount > 0 Then
                ' Update changed or new item
                For Each v30Item As V30Address.CAbbr In sourceList
                    ' Source entries flagged anything other than add, change or delete are
                    ' skipped, so only edited entries use up slots.
                    Select Case v30Item.EditFlag
                        Case V30Common.CEnumDefine.EEditFlag.eAdd, _
                             V30Common.CEnumDefine.EEditFlag.eChange, _
                             V30Common.CEnumDefine.EEditFlag.eDelete
                            ' The intAddCount < intCount test stops writing once every free slot
                            ' is used; later eligible items are passed over instead of indexing
                            ' past the end of intNoChangeIndex.
                            If IsEnableSendMode(v30Item) = True AndAlso intAddCount < intCount Then
                                ' ConvertItem fills the existing destination entry at the next
                                ' free index, taking slots in the order they were found. It also
                                ' replaces that entry's EditFlag with the one derived from the
                                ' source.
                                ConvertItem(v30Item, destList(intNoChangeIndex(intAddCount)))
                                intAddCount += 1
                            End If
                    End Select
                Next v30Item
            End If
            ' The returned count is smaller than the number of edited, eligible source items
            ' whenever there are fewer free slots than such items.
            Return intAddCount
        End Function
#End Region

        ''' <summary>
        ''' determine the SendMode is the v3.2 SendConfiguration SendMode
        ''' </summary>
        ''' <param name="source">abbr</param>
        ''' <returns>defines the SendMode is the v3.2 SendConfiguration SendMode</returns>
        Private Shared Function IsEnableSendMode(ByVal source As V30Address.CAbbr) As Boolean

            Dim blnRtn As Boolean = False
            ' The three listed modes have empty Case arms, so blnRtn stays False for them; every
            ' other send mode value falls to Case Else and returns True.
            Select Case source.WhatIsMySendMode
                Case V30Common.CEnumDefine.SendModeType.WsScan
                Case V30Common.CEnumDefine.SendModeType.WpsPrint
                Case V30Common.CEnumDefine.SendModeType.MsPrint
                Case Else
                    blnRtn = True
            End Select

            Return blnRtn

        End Function

        ''' <summary>
        ''' convert abbr
        ''' </summary>
        ''' <param name="source">v3.0 abbr</param>
        ''' <param name="dest">v3.2 abbr</param>
        ''' <returns>v3.2 abbr</returns>
        Public Shared Function ConvertItem(ByVal source As V30Address.CAbbr, ByRef dest As V32Address.CAbbr) As V32Address.CAbbr
            ' When dest is Nothing a new entry is created, and because dest is ByRef the caller's
            ' variable receives it as well as the return value.
            If dest Is Nothing Then
                dest = New V32Address.CAbbr
            End If
            ' Nested objects of dest such as SendConfiguration, NotificationMode and
            ' FaxConfiguration are written into here, not created, so they must already exist on
            ' dest.
            With dest
                .AbbrNo = source.AbbrNo
                .Name = source.Name
                .SearchKey = source.SearchKey
                .IsWellUse = source.IsWellUse
                .EnableCommunicationSetting = source.EnableCommunicationSetting
                ' A new CReferLicence replaces whatever dest held, so only ReferPossibleLevel
                ' comes from the source. UseReferLicence is always set to "Level" and ReferGroupNo
                ' to "0".
                .ReferLicence = New V32Parameter.CReferLicence()
                .ReferLicence.UseReferLicence = "Level"
                .ReferLicence.ReferPossibleLevel() = source.ReferLicence.ReferPossibleLevel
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
                        ' No WebDavMode fields are assigned, so dest keeps whatever WebDavMode
                        ' values it already had.
                        With .WebDavMode
                        End With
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
                            ' The Ifax capability and resolution values go through
                            ' CCommon.ChengeBoolean to fill the v3.2 Is* properties, whereas the
                            ' paper width and compression flags below are copied unchanged.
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
                ' The v3.0 and v3.2 edit-flag enums are separate types from V30Common and
                ' V32Common, so the value is mapped through CCommon.GetEditFlag instead of being
                ' assigned directly.
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)
            End With
            Return dest
        End Function

    End Class

End Namespace
