' Converts V40 abbreviated-address entries to their V34 form. ConvertItem copies one entry field
' by field. Both collection methods call it only for entries that IsEnableSendMode accepts, so
' entries whose send mode is none, service fax or network fax are never carried over.
' CreateCollection builds a fresh V34 collection with one new object per accepted entry.
' MoveCollection instead reuses existing V34 slots marked CHANGED or DELETED and overwrites them
' in order. Both keep source order.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV34.Common

Namespace V40toV34.Address

    ''' <summary>
    ''' Holds only shared functions and keeps no state between calls, so each conversion depends on
    ''' its arguments alone.
    ''' </summary>
    Public Class CAbbr

        ''' <summary>
        ''' Returns a new collection whose length equals the number of accepted source entries. An
        ''' empty source, or one with no accepted entry, gives an empty collection. The source
        ''' EditFlag is not checked here, unlike in MoveCollection.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As DataObjectV40.Device.Address.CAbbrCollection) _
                            As DataObjectV34.Device.Address.CAbbrCollection

            'AccessorのCreate以前にこの変換を行うので、ページがまたがることは無い
            Dim dest As New DataObjectV34.Device.Address.CAbbrCollection()
            For Each tmp As DataObjectV40.Device.Address.CAbbr In sourceList
                If IsEnableSendMode(tmp) = True Then
                    ' Passing Nothing makes ConvertItem create a new V34 object, which is then
                    ' added.
                    dest.Add(ConvertItem(tmp, Nothing))
                End If
            Next

            Return dest

        End Function

        ''' <summary>
        ''' Writes accepted source entries into existing destination entries at or after
        ''' intStartIndex whose EditFlag is CHANGED or DELETED, and returns how many were written.
        ''' Example: destination flags from index 1 are NONE, CHANGED, DELETED, CHANGED. With
        ''' intStartIndex 1 the slots are 2, 3 and 4, and with four eligible source entries only the
        ''' first three are written and 3 is returned. Destination entries before intStartIndex, and
        ''' those with any other flag, are left unchanged.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As DataObjectV40.Device.Address.CAbbrCollection, ByRef destList As DataObjectV34.Device.Address.CAbbrCollection, ByVal intStartIndex As Integer) As Integer
            Dim iIdx As Integer
            Dim iIdxArray() As Integer = Nothing
            ' iCountArray counts the collected slots. iCount counts the entries written and is
            ' also the position in iIdxArray of the next slot to fill.
            Dim iCountArray As Integer = 0
            Dim iCount As Integer = 0
            With destList
                ' When intStartIndex is past the last index, no slot is collected and 0 is
                ' returned.
                If intStartIndex <= .Count - 1 Then
                    For iIdx = intStartIndex To .Count - 1
                        ' Only CHANGED and DELETED fall through to the collecting step below;
                        ' every other flag skips to the next index.
                        Select Case .Item(iIdx).EditFlag
                            Case DataObjectV34.Device.Common.CEnumDefine.EEditFlag.CHANGED
                            Case DataObjectV34.Device.Common.CEnumDefine.EEditFlag.DELETED
                            Case Else
                                Continue For
                        End Select

                        ' The array grows by one element per collected slot and keeps earlier
                        ' indices. It stays Nothing when no slot qualifies, which is why the
                        ' second pass is guarded by iCountArray.
                        ReDim Preserve iIdxArray(iCountArray)
                        iIdxArray(iCountArray) = iIdx
                        iCountArray += 1
                    Next

                    If iCountArray > 0 Then
                        ' Slots are paired with source entries in order, so the nth eligible
                        ' source entry goes into the nth collected slot.
                        For Each tmp As DataObjectV40.Device.Address.CAbbr In sourceList
                            Select Case tmp.EditFlag
                                ' Source entries with any other EditFlag are skipped and do not
                                ' use up a slot.
                                Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.NONE, _
                                     DataObjectV40.Device.Common.CEnumDefine.EEditFlag.CHANGED, _
                                     DataObjectV40.Device.Common.CEnumDefine.EEditFlag.FORCE_CHANGED

                                    If IsEnableSendMode(tmp) = True Then
                                        ' Eligible source entries beyond the collected slots are
                                        ' not written. The slot object is filled in place and takes the
                                        ' source EditFlag, which replaces its CHANGED or DELETED
                                        ' mark.
                                        If iCount >= iCountArray Then Exit For
                                        ConvertItem(tmp, .Item(iIdxArray(iCount)))
                                        iCount += 1
                                    End If
                            End Select
                        Next
                    End If

                End If
            End With

            ' Zero when no slot was found or no source entry qualified, and never more than the
            ' number of collected slots.
            Return iCount

        End Function

        ''' <summary>
        ''' Filter shared by both collection methods. The eNONE, eServiceFax and eNetworkFax send
        ''' modes are rejected, and every other value returned by WhatIsMySendMode is accepted.
        ''' </summary>
        Private Shared Function IsEnableSendMode(ByVal source As DataObjectV40.Device.Address.CAbbr) As Boolean
            Select Case source.WhatIsMySendMode()
                Case DataObjectV40.Device.Common.CEnumDefine.SendModeType.eNONE, _
                     DataObjectV40.Device.Common.CEnumDefine.SendModeType.eServiceFax, _
                     DataObjectV40.Device.Common.CEnumDefine.SendModeType.eNetworkFax
                    Return False
            End Select

            Return True
        End Function

        ''' <summary>
        ''' Fills dest from source and returns it. When dest is Nothing a new object is created, and
        ''' because dest is ByRef the caller's variable also receives it. When dest is given, its
        ''' existing object is written to, so the caller sees the changes directly. Nested source
        ''' objects are read without checks, so each must be present.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DataObjectV40.Device.Address.CAbbr, ByRef dest As DataObjectV34.Device.Address.CAbbr) As DataObjectV34.Device.Address.CAbbr
            If dest Is Nothing Then dest = New DataObjectV34.Device.Address.CAbbr

            With dest
                .AbbrNo = source.AbbrNo
                .Name = source.Name
                .SearchKey = source.SearchKey
                .IsWellUse = source.IsWellUse
                .EnableCommunicationSetting = source.EnableCommunicationSetting

                ' ReferLicence is always replaced with a new object, which discards any
                ' ReferLicence on a reused dest. Only ReferPossibleLevel comes from the source;
                ' UseReferLicence and ReferGroupNo are set to fixed strings.
                .ReferLicence = New DataObjectV34.Device.Address.Parameter.CReferLicence
                .ReferLicence.UseReferLicence = "Level"
                .ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
                .ReferLicence.ReferGroupNo = "0"

                ' From here on, values are written into the sub-objects dest already holds under
                ' SendConfiguration and FaxConfiguration; none of them is created in this method.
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
                        ' The settings of every mode are copied regardless of SendMode, so data
                        ' for unused modes is carried over too.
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
                            ' The Ifax and resolution capability values pass through
                            ' CCommon.ChengeBoolean, while the paper and compression flags below
                            ' are assigned directly.
                            .IsIfaxCapability = CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.IfaxCapability)
                            With .ResolutionCapability 'Caution!! Different condition in 40,34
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

                ' The V40 and V34 EditFlag enums are separate types, so the flag is mapped through
                ' CCommon.GetEditFlag rather than assigned.
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)

            End With

            Return dest
        End Function
    End Class

End Namespace
