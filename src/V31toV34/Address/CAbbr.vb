' Converts CAbbr address entries from the V31 data objects into the V34 ones. CreateCollection
' builds a fresh collection, while MoveCollection overwrites chosen slots of an existing one. Both
' paths drop any source entry whose send mode is NONE, FaxDriver or BLANK through
' IsEnableSendMode, and both hand each kept entry to ConvertItem, which does the field-by-field
' copy. MoveCollection also filters by edit flag on both sides, so it replaces only destination
' entries that are being edited or are new, and it returns how many it wrote. Every method is
' Shared and no state is kept between calls.
Option Explicit On 
Option Strict On

Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V31toV34.Common
Namespace V31toV34.Address
    Public Class CAbbr
        ''' <summary>
        ''' Builds a new V34 collection holding one converted entry for each source entry that
        ''' passes IsEnableSendMode, in source order. Edit flags are not checked here, so every
        ''' enabled entry is kept, and an empty source list yields an empty collection. Passing
        ''' Nothing to ConvertItem makes it allocate a new item for each entry.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV31.Device.Address.CAbbrCollection) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbrCollection
            Dim objDestList As New DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbrCollection()
            For Each objSource As DRADEVIO.bt.psa.v3.DataObjectV31.Device.Address.CAbbr In sourceList
                If Not IsEnableSendMode(objSource) Then
                    Continue For
                End If
                objDestList.Add(ConvertItem(objSource, Nothing))
            Next
            Return objDestList
        End Function

        ''' <summary>
        ''' Overwrites existing destination entries in place and never adds any, so the collection's
        ''' Count does not change. The result is the number of destination entries written, which is
        ''' at most the number of EDIT_EDIT or EDIT_NEW slots at or after intStartIndex.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV31.Device.Address.CAbbrCollection, ByRef destList As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbrCollection, ByVal intStartIndex As Integer) As Integer
            Dim intIndex As Integer
            Dim intDestIndexList As Integer() = Nothing
            Dim intWkIndexCount As Integer = 0
            Dim intTargetIndex As Integer = 0

            With destList
                ' Nothing is written unless intStartIndex is at or below the last index. With Count 5, a
                ' start of 5 or more returns 0.
                If intStartIndex <= .Count - 1 Then
                    ' Collects, in ascending order, the indices of destination entries flagged
                    ' EDIT_EDIT or EDIT_NEW, leaving entries with other flags untouched. Example:
                    ' with Count 6, start 2 and flags at indices 2 to 5 of NEW, other, EDIT, NEW,
                    ' the collected slots are 2, 4 and 5.
                    For intIndex = intStartIndex To .Count - 1
                        Select Case .Item(intIndex).EditFlag()
                            Case DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.EDIT_EDIT, DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.EDIT_NEW
                                ' The index array grows by one element per hit, and
                                ' intWkIndexCount is both its length and the next free position.
                                ReDim Preserve intDestIndexList(intWkIndexCount)
                                intDestIndexList(intWkIndexCount) = intIndex
                                intWkIndexCount += 1
                        End Select
                    Next

                    If intWkIndexCount > 0 Then
                        ' Each qualifying source entry takes the next collected slot. Qualifying
                        ' entries beyond the collected slots are not written.
                        For Each objSource As DRADEVIO.bt.psa.v3.DataObjectV31.Device.Address.CAbbr In sourceList
                            ' On the source side EDIT_RESET also qualifies, which the destination
                            ' scan does not accept. Continuing the example, four qualifying
                            ' enabled source entries fill slots 2, 4 and 5, the fourth entry is
                            ' dropped, and 3 is returned.
                            Select Case objSource.EditFlag()
                                Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.EDIT_EDIT, _
                                    DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.EDIT_NEW, _
                                    DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.EDIT_RESET
                                    ' Entries with a disabled send mode are skipped without using
                                    ' up a slot, the same filter CreateCollection applies.
                                    If Not IsEnableSendMode(objSource) Then
                                        Continue For
                                    End If
                                    If intTargetIndex >= intWkIndexCount Then Exit For
                                    ' The item at the collected index is passed as dest, so when
                                    ' it is not Nothing ConvertItem writes into it instead of
                                    ' allocating a new one.
                                    ConvertItem(objSource, .Item(intDestIndexList(intTargetIndex)))
                                    intTargetIndex += 1
                                Case Else
                                    Continue For
                            End Select
                        Next
                    End If
                End If
            End With

            ' Returns 0 when the start index is past the end, when no destination slot qualifies,
            ' or when no source entry qualifies.
            Return intTargetIndex
        End Function

        ''' <summary>
        ''' Only NONE, FaxDriver and BLANK are rejected. Any other value of the send mode
        ''' enumeration counts as enabled.
        ''' </summary>
        Private Shared Function IsEnableSendMode(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.Address.CAbbr) As Boolean
            Select Case source.WhatIsMySendMode()
                Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.SendModeType.NONE, _
                    DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.SendModeType.FaxDriver, _
                    DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.SendModeType.BLANK
                    Return False
                Case Else
                    Return True
            End Select
        End Function

        ''' <summary>
        ''' Copies one source entry into dest, allocating dest when it is Nothing. Because dest is
        ''' ByRef, the caller's variable then refers to the new object, and the same object is also
        ''' returned. The nested objects under dest, such as SendConfiguration, FaxConfiguration and
        ''' their children, are assigned into in place and not created here, so they must already
        ''' exist on dest.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.Address.CAbbr, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbr) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbr

            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbr()
            End If

            With dest
                .AbbrNo = source.AbbrNo
                .Name = source.Name
                .SearchKey = source.SearchKey
                .IsWellUse = source.IsWellUse
                .EnableCommunicationSetting = source.EnableCommunicationSetting

                ' ReferLicence is always replaced by a new object. UseReferLicence is fixed to
                ' "Level" and ReferGroupNo to "0" whatever the source held, and only
                ' ReferPossibleLevel is carried over.
                .ReferLicence = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.Parameter.CReferLicence
                .ReferLicence.UseReferLicence = "Level"
                .ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
                .ReferLicence.ReferGroupNo = "0"

                ' From SendGroup through GroupAbbrNo, each value is copied one-to-one between
                ' same-named properties of the two versions, with no conversion.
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
                            ' CCommon.ChengeBoolean to fill the V34 Is-prefixed properties. Every
                            ' other field in this method is assigned directly.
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
                ' The edit flag is mapped through CCommon.GetEditFlag last. A later MoveCollection
                ' call on a collection holding this item chooses its slots by this flag.
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)
            End With
            Return dest
        End Function

    End Class
End Namespace
