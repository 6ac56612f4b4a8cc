' Converts v34 abbreviated-address entries into their V31 counterparts. CreateCollection builds a
' new V31 list from the entries whose send mode IsEnableSendMode accepts. MoveCollection writes
' eligible entries into existing V31 slots flagged Deleted or NoCheck and reports how many slots
' it filled. Both pass each item through ConvertItem, which copies fields one by one into a given
' or freshly created V31 object. The Convert overloads work differently: they start from a
' defaulted V31 object, hand it to CTransferByReflection.Transfer, apply no send-mode filter and
' set EditFlag last. Every member is Shared and no state is kept between calls.
Imports V31 = DRADEVIO.bt.psa.v3.DataObjectV31.Device.Address
Imports V31Common = DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common
Imports v34 = DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address
Imports v34Common = DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common

Namespace V34toV31.Address
    Public Class CAbbr

        ''' <summary>
        ''' Builds a fresh list in source order. Entries rejected by IsEnableSendMode are dropped,
        ''' so the result can be shorter than sourceList, and an empty source gives an empty list.
        ''' Edit flags are not checked here, so a Deleted v34 entry is still converted when its send
        ''' mode is accepted.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As v34.CAbbrCollection) As V31.CAbbrCollection

            Dim funcRtn As New V31.CAbbrCollection()
            Dim itemV34 As v34.CAbbr

            For Each itemV34 In sourceList
                If IsEnableSendMode(itemV34) Then
                    ' Passing Nothing makes ConvertItem create the target object.
                    funcRtn.Add(ConvertItem(itemV34, Nothing))
                End If
            Next

            CreateCollection = funcRtn
        End Function

        ''' <summary>
        ''' Returns how many v34 entries were written into destList. Only existing slot objects are
        ''' changed: destList is never reassigned and never grows, so the count is capped by the
        ''' number of reusable slots found.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As v34.CAbbrCollection, ByRef destList As V31.CAbbrCollection, ByVal intStartIndex As Integer) As Integer
            Dim intLoop As Integer
            Dim lngCount As Integer
            Dim arrResult() As Integer = Nothing
            Dim lngPoint As Integer = 0

            With destList
                ' Nothing is moved unless intStartIndex is at or below the last index of destList;
                ' otherwise 0 is returned.
                If intStartIndex <= destList.Count - 1 Then
                    ' First pass: collect, in ascending order, the indices from intStartIndex
                    ' onward whose V31 EditFlag is Deleted or NoCheck; every other flag skips the
                    ' slot through Continue For. For example, flags [Modified, Deleted, NoEdit,
                    ' NoCheck] with intStartIndex 0 give arrResult {1, 3} and lngCount 2.
                    For intLoop = intStartIndex To destList.Count - 1

                        Select Case destList(intLoop).EditFlag
                            Case V31Common.CEnumDefine.EEditFlag.Deleted

                            Case V31Common.CEnumDefine.EEditFlag.NoCheck

                            Case Else
                                Continue For
                        End Select

                        ' The array grows by one element for each reusable slot. lngCount serves
                        ' both as the next free position and as the final slot count.
                        ReDim Preserve arrResult(lngCount)
                        arrResult(lngCount) = intLoop

                        lngCount += 1

                    Next

                    ' With no reusable slot the source is never read and 0 is returned.
                    If lngCount > 0 Then

                        Dim itemV34 As v34.CAbbr

                        ' Second pass: only NoEdit, Added and Modified entries with an accepted
                        ' send mode are written, in source order, into the collected slots.
                        ' Continuing the example, the first two such entries fill indices 1 and 3,
                        ' and lngPoint ends at 2.
                        For Each itemV34 In sourceList
                            Select Case itemV34.EditFlag
                                Case v34Common.CEnumDefine.EEditFlag.NoEdit, _
                                     v34Common.CEnumDefine.EEditFlag.Added, _
                                     v34Common.CEnumDefine.EEditFlag.Modified
                                    If IsEnableSendMode(itemV34) Then
                                        ' Overwrites the reserved slot in place, so fields
                                        ' ConvertItem does not assign keep the slot's earlier
                                        ' values. Eligible entries beyond the reserved slots are
                                        ' not written.
                                        If lngPoint >= lngCount Then Exit For
                                        ' Because the slot object is not Nothing, ConvertItem
                                        ' fills it in place rather than creating a new one.
                                        ConvertItem(itemV34, .Item(arrResult(lngPoint)))

                                        lngPoint += 1

                                    End If
                                ' Deleted, NoCheck and any other source flags fall through without
                                ' using a slot.
                                Case v34Common.CEnumDefine.EEditFlag.Deleted
                                Case v34Common.CEnumDefine.EEditFlag.NoCheck
                                Case Else
                            End Select
                        Next

                    End If

                End If

            End With

            ' lngPoint never exceeds lngCount, and it is smaller when there are fewer eligible
            ' source entries than slots.
            MoveCollection = lngPoint


        End Function

        ''' <summary>
        ''' Decides from the mode WhatIsMySendMode reports whether an entry can be carried into the
        ''' V31 list. NOTHING, SMB_BOX_IFAX, SMB_BOX and IPADDRESSFAX_NOTIFICATION yield False, and
        ''' every other mode yields True. CreateCollection and MoveCollection both use this as their
        ''' filter.
        ''' </summary>
        Private Shared Function IsEnableSendMode(ByVal source As v34.CAbbr) As Boolean
            Select Case source.WhatIsMySendMode()
                Case v34Common.CEnumDefine.SendModeType.[NOTHING], _
                     v34Common.CEnumDefine.SendModeType.SMB_BOX_IFAX, _
                     v34Common.CEnumDefine.SendModeType.SMB_BOX
                    Return False
                Case v34Common.CEnumDefine.SendModeType.IPADDRESSFAX_NOTIFICATION
                    Return False
                Case Else
                    Return True

            End Select
        End Function

        ''' <summary>
        ''' Copies the v34 entry field by field into dest, creating dest when it is Nothing. A new
        ''' object is handed back both through the ByRef argument and as the return value. When dest
        ''' already exists, only the fields assigned here are overwritten.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As v34.CAbbr, ByRef dest As V31.CAbbr) As V31.CAbbr

            If dest Is Nothing Then
                dest = New V31.CAbbr()
            End If

            ' Nested objects such as SendConfiguration, FaxConfiguration and their children are
            ' written into rather than created. They must therefore already exist on both dest and
            ' source, because a Nothing among them raises a NullReferenceException.
            With dest
                .AbbrNo = source.AbbrNo
                .Name = source.Name
                .SearchKey = source.SearchKey
                .IsWellUse = source.IsWellUse
                .EnableCommunicationSetting = source.EnableCommunicationSetting

                ' ReferLicence is always replaced. UseReferLicence is fixed to "Level" and
                ' ReferGroupNo to "0", and only ReferPossibleLevel comes from the source, so the
                ' v34 group number is not carried over.
                .ReferLicence = New V31.Parameter.CReferLicence()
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
                        ' SendMode is copied alongside the settings blocks of every address kind,
                        ' so the entry keeps the data of modes other than its active one.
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
                    ' The fax section copies the network model, the line and modem options, the
                    ' send options including the timer hour and minute, and then the internet-fax
                    ' capabilities.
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
                                ' The resolution values pass through ChengeBoolean, which takes a
                                ' String. "" or Nothing gives False, "True" gives True, and text
                                ' that CBool cannot parse throws.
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


                ' The v34 and V31 edit flags are separate enum types, so the value is mapped
                ' through Common.CCommon.GetEditFlag rather than assigned directly.
                .EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)

            End With

            ConvertItem = dest
        End Function

        ' 引数の文字が空の場合は、FALSEとする
        Private Shared Function ChengeBoolean(ByVal strParam As String) As Boolean
            ' In Visual Basic, Nothing also compares equal to "", so a Nothing argument gives
            ' False as well. Any other text goes to CBool: "True" and "False" in any case, and
            ' numeric strings such as "0", convert, while other text throws InvalidCastException.
            If strParam = "" Then
                ChengeBoolean = False
            Else
                ChengeBoolean = CBool(strParam)
            End If
        End Function

        ''' <summary>
        ''' Unlike CreateCollection, converts every entry regardless of send mode or edit flag,
        ''' keeping source order, through the reflection-based overload below.
        ''' </summary>
        Public Shared Function Convert(ByVal sourceList As v34.CAbbrCollection) As V31.CAbbrCollection

            Dim funcRtn As New V31.CAbbrCollection()
            Dim itemV34 As v34.CAbbr

            For Each itemV34 In sourceList
                funcRtn.Add(Convert(itemV34))
            Next

            Convert = funcRtn
        End Function

        ''' <summary>
        ''' SetDefault(True) runs before the transfer, so any V31 property the transfer leaves alone
        ''' keeps its default. EditFlag is set afterwards from the mapped v34 flag, which replaces
        ''' whatever the transfer left there.
        ''' </summary>
        Public Shared Function Convert(ByVal source As v34.CAbbr) As V31.CAbbr
            Dim objDest As Object
            Dim dest As New V31.CAbbr()

            dest.SetDefault(True)
            objDest = dest
            CTransferByReflection.Transfer(source, objDest)
            dest.EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)
            Convert = dest

        End Function
    End Class

End Namespace
