' Converts address-book abbreviation entries from the v3 (V32) object model into the v4 (V322)
' model, either by building a new collection or by overwriting slots of an existing one.
' CreateCollection and MoveCollection both filter source entries through IsEnableSendMode and hand
' each entry that passes to ConvertItem, which copies fields one by one into a new or supplied
' destination object. MoveCollection also filters by edit flag on both sides, fills only
' destination slots already flagged Add or Update, and returns how many it wrote. No state is kept
' between calls, and all members are Shared.
Namespace V32toV322.Address
    Public Class CAbbr
        ''' <summary>
        ''' Returns a new collection with one converted item for each source entry whose send mode
        ''' passes IsEnableSendMode, in source order. Unlike MoveCollection, this method does not
        ''' check the source edit flag. An empty source gives an empty collection.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As v3.DataObjectV32.Device.Address.CAbbrCollection) As v4.DataObjectV322.Device.Address.CAbbrCollection
            Dim retList As v4.DataObjectV322.Device.Address.CAbbrCollection = New v4.DataObjectV322.Device.Address.CAbbrCollection

            Dim source As v3.DataObjectV32.Device.Address.CAbbr
            For Each source In sourceList
                If IsEnableSendMode(source) Then
                    ' Passing Nothing makes ConvertItem create a fresh destination object, and
                    ' that object is the one added.
                    retList.Add(ConvertItem(source, Nothing))
                End If
            Next

            Return retList
        End Function

        ''' <summary>
        ''' Overwrites existing destination items instead of adding new ones, and returns the number
        ''' overwritten. Example: destList has 5 items, intStartIndex is 2, and items 2, 3 and 4
        ''' carry Add, another flag and Update, so destIndex becomes {2, 4}. If the source has three
        ''' qualifying entries, the first goes into item 2, the second into item 4, and the third
        ''' ends the loop, so 2 is returned.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As v3.DataObjectV32.Device.Address.CAbbrCollection, _
                                     ByRef destList As v4.DataObjectV322.Device.Address.CAbbrCollection, _
                                     ByVal intStartIndex As Integer) As Integer

            Dim i As Integer
            Dim f As Integer
            ' Holds the indices of destination slots that may be overwritten, in ascending order,
            ' and grows one element at a time.
            Dim destIndex() As Integer = Nothing
            Dim intCount As Integer = 0
            ' Counts the slots written so far. It is also the position in destIndex of the next
            ' slot to fill, and it is the return value.
            Dim destListCount As Integer = 0

            With destList
                ' When intStartIndex is past the last index (Count - 1), nothing is changed
                ' and 0 is returned.
                If Not intStartIndex > (.Count - 1) Then
                    ' Only slots from intStartIndex onward are considered, so earlier items are
                    ' never touched.
                    For i = intStartIndex To (.Count - 1)

                        Select Case destList.Item(i).EditFlag
                            Case v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Add, _
                                 v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Update

                                ' ReDim Preserve keeps the earlier indices while extending the
                                ' array by one. destIndex stays Nothing when no slot qualifies,
                                ' and the intCount check below covers that case.
                                ReDim Preserve destIndex(intCount)
                                destIndex(intCount) = i
                                intCount += 1
                            Case Else
                        End Select
                    Next

                    ' When no Add or Update slot is in range, the source is not read and 0 is
                    ' returned.
                    If intCount > 0 Then

                        Dim source As v3.DataObjectV32.Device.Address.CAbbr
                        For Each source In sourceList
                            Select Case source.EditFlag
                                ' Source entries with any other edit flag are skipped and use up
                                ' no slot.
                                Case v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Add, _
                                     v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.None, _
                                     v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Update
                                    ' Each source that passes this check takes the next collected
                                    ' slot, in order. Such sources beyond the collected slots are
                                    ' not written.
                                    If IsEnableSendMode(source) Then
                                        ' Stops once every collected slot is filled, so the return
                                        ' value never exceeds intCount.
                                        If destListCount >= intCount Then Exit For
                                        ' The existing destination item is passed in, so when it
                                        ' is not Nothing its fields are overwritten in place. This
                                        ' includes its EditFlag, which ConvertItem derives from
                                        ' the source.
                                        ConvertItem(source, destList.Item(destIndex(destListCount)))

                                        destListCount = destListCount + 1
                                    End If
                                Case Else
                            End Select
                        Next
                    End If
                End If
            End With

            Return destListCount
        End Function

        ''' <summary>
        ''' Returns False for the three listed send-mode types and True for every other value. Both
        ''' collection methods use it to leave those entries out of the result.
        ''' </summary>
        Private Shared Function IsEnableSendMode(ByVal source As v3.DataObjectV32.Device.Address.CAbbr) As Boolean
            Select Case source.WhatIsMySendMode
                Case v3.DataObjectV32.Device.Common.CEnumDefine.SendModeType.PCScanLanMode, _
                     v3.DataObjectV32.Device.Common.CEnumDefine.SendModeType.AuthFTPTrn, _
                     v3.DataObjectV32.Device.Common.CEnumDefine.SendModeType.SMBTrn
                    Return False
            End Select

            Return True
        End Function

        ''' <summary>
        ''' Copies one entry field by field into dest, creating dest first when it is Nothing.
        ''' Because dest is ByRef, the caller's variable then refers to the new object, which is
        ''' also returned. Apart from ReferLicence, nested objects such as SendConfiguration,
        ''' FaxConfiguration and their children are written into, not created, so they must already
        ''' be non-Nothing on dest.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As v3.DataObjectV32.Device.Address.CAbbr, _
                                           ByRef dest As v4.DataObjectV322.Device.Address.CAbbr) As v4.DataObjectV322.Device.Address.CAbbr

            If dest Is Nothing Then
                dest = New v4.DataObjectV322.Device.Address.CAbbr
            End If

            With dest
                .AbbrNo = source.AbbrNo
                .Name = source.Name
                .SearchKey = source.SearchKey
                .IsWellUse = source.IsWellUse
                .EnableCommunicationSetting = source.EnableCommunicationSetting

                '' ----- ReferLicence Section ----- ''
                .ReferLicence = New v4.DataObjectV322.Device.Address.Parameter.CReferLicence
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
                        ' Settings for every address mode below are copied whatever SendMode
                        ' holds, so the inactive modes are carried over as well.
                        .SendMode = source.SendConfiguration.AddressInfo.SendMode
                        ' ----- EMailMode ----- '
                        With .EmailMode
                            .ToInfo = source.SendConfiguration.AddressInfo.EmailMode.ToInfo
                        End With

                        ' ----- FTPSERVERMode ----- '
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

                        ' ----- SMBMode ----- '
                        With .SmbMode
                            .Host = source.SendConfiguration.AddressInfo.SmbMode.Host
                            .User = source.SendConfiguration.AddressInfo.SmbMode.User
                            .Password = source.SendConfiguration.AddressInfo.SmbMode.Password
                            .Folder = source.SendConfiguration.AddressInfo.SmbMode.Folder
                        End With

                        ' ----- BoxMode ----- '
                        With .BoxMode
                            .Name = source.SendConfiguration.AddressInfo.BoxMode.Name
                            .BoxID = source.SendConfiguration.AddressInfo.BoxMode.BoxID
                        End With

                        ' ----- FAXMode ----- '
                        With .FaxMode
                            .PhoneNumber = source.SendConfiguration.AddressInfo.FaxMode.PhoneNumber
                        End With

                        ' ----- IFaxMode ----- '
                        With .IfaxMode
                            .ToInfo = source.SendConfiguration.AddressInfo.IfaxMode.ToInfo
                        End With

                        ' ----- SIPFAXMode ----- '
                        With .SipFaxMode
                            .PhoneNumber = source.SendConfiguration.AddressInfo.SipFaxMode.PhoneNumber
                        End With

                        ' ----- IPADDRESSFAXMode ----- '
                        With .IPAddressFaxMode
                            .Host = source.SendConfiguration.AddressInfo.IPAddressFaxMode.Host
                            .PortNo = source.SendConfiguration.AddressInfo.IPAddressFaxMode.PortNo
                        End With

                        ' These numbers belong to AddressInfo and are separate from the entry's
                        ' own AbbrNo set at the top.
                        .AbbrNo = source.SendConfiguration.AddressInfo.AbbrNo
                        .GroupAbbrNo = source.SendConfiguration.AddressInfo.GroupAbbrNo
                    End With

                End With

                '' ----- FaxConfiguration Section ----- ''
                With .FaxConfiguration
                    ' NetworkFaxMode is reached directly through FaxConfiguration, so it must also
                    ' exist on dest.
                    .NetworkFaxMode.Model = source.FaxConfiguration.NetworkFaxMode.Model

                    '' ----- FaxCommonMode Section ----- ''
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

                    '' ----- FaxSendMode Section ----- '' 
                    With .FaxSendMode
                        .IsQuickSend = source.FaxConfiguration.FaxSendMode.IsQuickSend
                        .IsPasswordSend = source.FaxConfiguration.FaxSendMode.IsPasswordSend
                        .IsPollingSend = source.FaxConfiguration.FaxSendMode.IsPollingSend
                        .IsFCode = source.FaxConfiguration.FaxSendMode.IsFCode
                        .IdSend = source.FaxConfiguration.FaxSendMode.IdSend
                        With .Timer
                            .IsEnable = source.FaxConfiguration.FaxSendMode.Timer.IsEnable
                            With .TimeAccessValue
                                ' Hour and minute are copied without range checks, so whatever the
                                ' source holds is carried over.
                                .Hour = source.FaxConfiguration.FaxSendMode.Timer.TimeAccessValue.Hour
                                .Minute = source.FaxConfiguration.FaxSendMode.Timer.TimeAccessValue.Minute
                            End With
                        End With
                        .TxSUB = source.FaxConfiguration.FaxSendMode.TxSUB
                        .TxPWD = source.FaxConfiguration.FaxSendMode.TxPWD
                    End With

                    With .IfaxMode
                        ' ----- Capability Section ----- ''
                        With .Capability
                            ' The Ifax capability and resolution values are passed through
                            ' CCommon.ChengeBoolean before assignment, while the paper and
                            ' compression flags further down are assigned directly.
                            .IsIfaxCapability = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.IfaxCapability)
                            ' ----- ResolutionCapability Section ----- '
                            With .ResolutionCapability
                                .IsResol200_100 = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_100)
                                .IsResol200_200 = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_200)
                                .IsResol300_300 = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol300_300)
                                .IsResol400_400 = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol400_400)
                                .IsResol600_600 = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol600_600)
                            End With
                            ' ----- PaperCapability Section ----- '
                            With .PaperCapability
                                .IsFaxOriginalWidth1 = source.FaxConfiguration.IfaxMode.Capability.PaperCapability.IsFaxOriginalWidth1
                                .IsFaxOriginalWidth2 = source.FaxConfiguration.IfaxMode.Capability.PaperCapability.IsFaxOriginalWidth2
                                .IsFaxOriginalWidth3 = source.FaxConfiguration.IfaxMode.Capability.PaperCapability.IsFaxOriginalWidth3
                            End With
                            ' ----- Compression Section ----- '
                            With .Compression
                                .IsMh = source.FaxConfiguration.IfaxMode.Capability.Compression.IsMh
                                .IsMr = source.FaxConfiguration.IfaxMode.Capability.Compression.IsMr
                                .IsMmr = source.FaxConfiguration.IfaxMode.Capability.Compression.IsMmr
                                .IsJbig = source.FaxConfiguration.IfaxMode.Capability.Compression.IsJbig
                            End With

                        End With
                    End With
                End With

                ' Set last, by mapping the source edit flag through CCommon.GetEditFlag. In
                ' MoveCollection this replaces the Add or Update flag that made the slot eligible.
                .EditFlag = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.GetEditFlag(source.EditFlag)

            End With

            Return dest
        End Function

    End Class
End Namespace
