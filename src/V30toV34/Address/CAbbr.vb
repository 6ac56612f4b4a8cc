' Converts CAbbr entries from the v3 data objects into their v4 counterparts, either by building a
' new v4 collection or by overwriting slots in an existing one. CreateCollection and
' MoveCollection both screen each source entry with IsEnableSendMode and pass it to ConvertItem.
' ConvertItem copies every mapped field into a v4 entry and creates that entry when it is given
' Nothing. CreateCollection appends a new entry for each accepted source. MoveCollection first
' records the destination positions flagged ADD or MODIFY from a start index, then fills them in
' order with accepted source entries flagged NEW, ADD or MODIFY. All methods are Shared and keep
' no state between calls.
Imports DRADEVIO.bt.psa.v4.DataConvertV401
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV34.Common
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.Parameter
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common

Namespace V30toV34.Address
'''<summary>
'''CAbbr
'''</summary>
'''<remarks>
'''</remarks>
'''<history>
''' 2009/06/15　ベース作成  
'''</history>
Public Class CAbbr

#Region "[ Public Methods ]"

    '----------------------------------------------------------------------
    '　機能：CAbbrコレクションを生成するメソッド
    '　引数：sourceList    変換元クラス(Collection)
    '　戻値：生成された変換先クラス(Collection)
    '----------------------------------------------------------------------
    Public Shared Function CreateCollection(ByVal sourceList As v3.DataObjectV30.Device.Address.CAbbrCollection) As v4.DataObjectV34.Device.Address.CAbbrCollection

        ' Starts empty, so the result holds only converted entries, and an empty source gives an
        ' empty collection.
        Dim destList As New v4.DataObjectV34.Device.Address.CAbbrCollection
        For Each objV30AbbrSource As v3.DataObjectV30.Device.Address.CAbbr In sourceList
            ' Entries whose send mode IsEnableSendMode rejects are dropped, so the result can be
            ' shorter than the source. The kept entries stay in source order.
            If CAbbr.IsEnableSendMode(objV30AbbrSource) Then
                ' Passing Nothing makes ConvertItem allocate a new v4 entry for each item, so no
                ' destination object is shared between items.
                destList.Add(ConvertItem(objV30AbbrSource, Nothing))
            Else
                Continue For
            End If
        Next
        Return destList

    End Function
    ''' <summary>
    ''' Overwrites existing destination entries in place instead of appending. Returns how many
    ''' entries were overwritten; 0 when the start index is past the end or no slot qualifies.
    ''' </summary>
    Public Shared Function MoveCollection(ByVal sourceList As v3.DataObjectV30.Device.Address.CAbbrCollection, _
                                          ByRef destList As v4.DataObjectV34.Device.Address.CAbbrCollection, _
                                          ByVal intStartIndex As Integer) As Integer

        Dim intIndex As Integer
        ' intIndexList starts as Nothing and grows by one for each qualifying slot, and
        ' intAddCount counts those slots. intSoruceIndex counts the slots actually filled and is
        ' also the return value.
        Dim intIndexList() As Integer = Nothing
        Dim intAddCount As Integer = 0
        Dim intSoruceIndex As Integer = 0

        With destList
            ' Runs only when at least one entry remains from intStartIndex onward. At Count
            ' or beyond nothing is changed and 0 is returned.
            If intStartIndex <= .Count - 1 Then
                ' First pass records the positions from intStartIndex to the end whose EditFlag is
                ' ADD or MODIFY. A slot with any other flag is skipped and left untouched.
                For intIndex = intStartIndex To .Count - 1
                    Select Case .Item(intIndex).EditFlag
                        Case v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.ADD, _
                             v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.MODIFY
                            ' ReDim Preserve grows the array by one and keeps the earlier
                            ' positions, so intIndexList holds the qualifying indexes in ascending
                            ' order.
                            ReDim Preserve intIndexList(intAddCount)
                            intIndexList(intAddCount) = intIndex
                            intAddCount = intAddCount + 1
                        Case Else
                            Continue For
                    End Select
                Next
                ' With no qualifying slot the source is never read and the method returns 0.
                If intAddCount > 0 Then
                    For Each objV20AbbrSource As v3.DataObjectV30.Device.Address.CAbbr In sourceList
                        Select Case objV20AbbrSource.EditFlag
                            ' Second pass fills the recorded slots in order with source entries
                            ' flagged NEW, ADD or MODIFY that IsEnableSendMode accepts. Example:
                            ' destination indexes 1 to 3 from intStartIndex 1 have flags MODIFY,
                            ' other, ADD, giving slots 1 and 3. If all source entries are accepted
                            ' and flagged ADD, other, NEW, MODIFY, then source 0 fills slot 1,
                            ' source 2 fills slot 3, source 3 finds no slot left, and 2 is
                            ' returned.
                            Case v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.NEW, _
                                 v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.ADD, _
                                 v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.MODIFY
                                ' The intSoruceIndex check stops writing once every slot is used,
                                ' although the loop still runs to the end of the source. If there
                                ' are fewer accepted sources than slots, the remaining slots keep
                                ' their old contents.
                                If intSoruceIndex < intAddCount AndAlso CAbbr.IsEnableSendMode(objV20AbbrSource) Then
                                    ' The slot's entry was already read for its EditFlag, so it is
                                    ' not Nothing. ConvertItem therefore writes into that existing
                                    ' object, and its EditFlag is replaced by the mapped source
                                    ' flag.
                                    CAbbr.ConvertItem(objV20AbbrSource, .Item(intIndexList(intSoruceIndex)))
                                    intSoruceIndex = intSoruceIndex + 1
                                End If
                            Case Else
                        End Select
                    Next
                End If
            End If
        End With
        ' Number of destination entries overwritten, which is never more than the number of
        ' qualifying slots.
        Return intSoruceIndex

    End Function
    ''' <summary>
    ''' Returns False when the send mode is ADDRESS_NONE, ADDRESS_GROUP or FORWARD_NONE, and True
    ''' for any other value.
    ''' </summary>
    Private Shared Function IsEnableSendMode(ByVal source As v3.DataObjectV30.Device.Address.CAbbr) As Boolean

        Select Case source.WhatIsMySendMode()
            Case v3.DataObjectV30.Device.Common.CEnumDefine.SendModeType.ADDRESS_NONE, _
                 v3.DataObjectV30.Device.Common.CEnumDefine.SendModeType.ADDRESS_GROUP, _
                 v3.DataObjectV30.Device.Common.CEnumDefine.SendModeType.FORWARD_NONE
                Return False
            Case Else
                Return True
        End Select

    End Function

    ''' <summary>
    ''' Copies the v3 entry field by field into dest and returns that same object. Because dest is
    ''' ByRef, a caller passing a variable that holds Nothing also receives the new entry in that
    ''' variable. Any members of dest not assigned here keep their previous values.
    ''' </summary>
    Public Shared Function ConvertItem(ByVal source As v3.DataObjectV30.Device.Address.CAbbr, _
                                       ByRef dest As v4.DataObjectV34.Device.Address.CAbbr) As v4.DataObjectV34.Device.Address.CAbbr

        If dest Is Nothing Then dest = New v4.DataObjectV34.Device.Address.CAbbr()
        With dest
            .AbbrNo = source.AbbrNo
            .Name = source.Name
            .SearchKey = source.SearchKey
            .IsWellUse = source.IsWellUse
            .EnableCommunicationSetting = source.EnableCommunicationSetting
            ' ReferLicence is the only sub-object created here, so an existing dest loses its
            ' earlier licence settings. Every other nested With block writes into sub-objects that
            ' dest must already hold.
            .ReferLicence = New v4.DataObjectV34.Device.Address.Parameter.CReferLicence
            ' Usage and group number get the same fixed values for every converted entry; only
            ' ReferPossibleLevel comes from the source.
            .ReferLicence.UseReferLicence = "Level"
            .ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
            .ReferLicence.ReferGroupNo = "0"
            ' The send configuration is copied member by member, following the source's nested
            ' layout of notification, mail, target type, address and per-protocol settings.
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
                    ' FTP and SMB credentials, including passwords, are copied unchanged.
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

                    'Extension SIPFax
                    With .SipFaxMode
                        .PhoneNumber = source.SendConfiguration.AddressInfo.SipFaxMode.PhoneNumber
                    End With

                    'eCopy MFP
                    With .IPAddressFaxMode
                        .Host = source.SendConfiguration.AddressInfo.IPAddressFaxMode.Host
                        .PortNo = source.SendConfiguration.AddressInfo.IPAddressFaxMode.PortNo
                    End With

                    .AbbrNo = source.SendConfiguration.AddressInfo.AbbrNo
                    .GroupAbbrNo = source.SendConfiguration.AddressInfo.GroupAbbrNo

                    '変換元クラスにWebDavModeは存在しないため、変換しない
                    With .WebDavMode
                    End With
                End With
            End With
            'Fax configuration
            With .FaxConfiguration
                'Network
                .NetworkFaxMode.Model = source.FaxConfiguration.NetworkFaxMode.Model
                'Common
                With .FaxCommonMode
                    ' Fax line, overseas, ECM, modem, side, original-count and check settings,
                    ' plus the send timer below, map one to one with no conversion.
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

                'Ifax 結果クラス
                With .IfaxMode

                    With .Capability

                        ' The Ifax capability and resolution values go through
                        ' CCommon.ChengeBoolean to fill the v4 Is* properties. The paper and
                        ' compression flags further down are assigned directly.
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
            ' The v3 and v4 edit flags belong to different enumerations, so EditFlag is mapped
            ' through CCommon.GetEditFlag instead of being assigned.
            .EditFlag = CCommon.GetEditFlag(source.EditFlag)
        End With
        Return dest

    End Function

#End Region

End Class
End Namespace
