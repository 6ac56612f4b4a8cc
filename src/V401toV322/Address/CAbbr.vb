' Converts address-book abbreviation entries from the V401 data objects to the V322 ones, either
' into new collections or by overwriting chosen slots of an existing V322 collection.
' CreateCollection and MoveCollection both drop entries whose send mode is Smb, Fax or
' DirectIP_FAX, using IsEnableSendMode. Both fill their targets through ConvertItem, which copies
' fields by hand and turns the string resolution flags into Booleans with ChengeBoolean. The
' Convert overloads take another path: they keep every entry, start from the V322 defaults and
' copy matching members by reflection. Every path ends by mapping the edit flag through
' Common.CCommon.GetEditFlag.
Imports V401 = DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address
Imports V322 = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address
Imports CEnumDefineV401 = DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine
Imports CEnumDefineV322 = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine


Namespace V401toV322.Address
    ''' <summary>
    ''' Holds only shared members, so it is used without creating an instance.
    ''' </summary>
    Public Class CAbbr

#Region "List<->Collection Methods"
        ''' <summary>
        ''' Builds a fresh V322 collection in source order, with one new entry for each source entry
        ''' whose send mode passes IsEnableSendMode; the source edit flag plays no part here. For
        ''' example, three sources where only the second has send mode Smb yield a two-entry
        ''' collection holding the first and third. An empty source gives an empty collection.
        ''' </summary>
        Public Shared Function CreateCollection( _
               ByVal sourceList As V401.CAbbrCollection _
               ) As V322.CAbbrCollection

            Dim list As New V322.CAbbrCollection

            For Each item As V401.CAbbr In sourceList

                If IsEnableSendMode(item) = True Then
                    ' Passing Nothing makes ConvertItem create the target object, so each entry
                    ' added is new.
                    list.Add(ConvertItem(item, Nothing))
                End If
            Next

            Return list
        End Function

        ''' <summary>
        ''' Overwrites existing V322 entries in place instead of adding new ones. Only slots from
        ''' intStartIndex on whose edit flag is EditOnly or EditAdd may receive data, and only
        ''' source entries flagged EditOnly, EditAdd or EditDelete with an allowed send mode supply
        ''' it. Returns how many slots were written, which never exceeds the number of qualifying
        ''' slots.
        ''' </summary>
        Public Shared Function MoveCollection( _
               ByVal sourceList As V401.CAbbrCollection, _
               ByRef destList As V322.CAbbrCollection, _
               ByVal intStartIndex As Integer _
               ) As Integer

            Dim i As Integer
            ' Number of source entries written so far; it also picks the next position to use from
            ' indexes.
            Dim intEditCount As Integer = 0
            ' Positions in destList that may be overwritten, grown one element at a time; it stays
            ' Nothing when no slot qualifies.
            Dim indexes() As Integer = Nothing
            ' Count of positions stored in indexes.
            Dim intArrayIndex As Integer = 0

            With destList
                ' Nothing is written and 0 is returned unless intStartIndex is below Count. A
                ' start past the last entry does the same.
                If intStartIndex < .Count Then
                    ' Worked example: with Count 5, intStartIndex 2 and slot flags EditOnly, some
                    ' other flag, EditAdd at positions 2, 3 and 4, indexes becomes {2, 4}.
                    For i = intStartIndex To (.Count - 1)
                        Select Case .Item(i).EditFlag
                            Case CEnumDefineV322.EEditFlag.EditOnly, CEnumDefineV322.EEditFlag.EditAdd
                            Case Else
                                ' Any other edit flag means the slot must not receive data, so it
                                ' is skipped.
                                Continue For
                        End Select
                        ' ReDim Preserve keeps the positions already stored while adding room for
                        ' one more, and it also works while indexes is still Nothing.
                        ReDim Preserve indexes(intArrayIndex)
                        indexes(intArrayIndex) = i
                        intArrayIndex += 1
                    Next

                    'コピー
                    If intArrayIndex > 0 Then

                        ' Continuing the example, qualifying sources A, B and C go to positions 2
                        ' and 4 in that order, C is not written, and 2 is returned.
                        For Each item As V401.CAbbr In sourceList

                            ' Source entries are matched to target slots by order alone.
                            ' Qualifying source entries beyond the collected slots are not
                            ' written.
                            Select Case item.EditFlag
                                ' EditDelete counts here although it does not qualify a target
                                ' slot, so a deleted source entry can still fill a slot flagged
                                ' EditOnly or EditAdd.
                                Case CEnumDefineV401.EEditFlag.EditOnly, CEnumDefineV401.EEditFlag.EditAdd, CEnumDefineV401.EEditFlag.EditDelete
                                    If IsEnableSendMode(item) = True Then
                                        ' Stops the walk once every collected slot is used, so
                                        ' indexes is never read past its last element.
                                        If intEditCount >= intArrayIndex Then Exit For
                                        ' The slot's existing object is not Nothing, so
                                        ' ConvertItem fills it in place, including its edit flag,
                                        ' which then follows the source entry's flag.
                                        ConvertItem(item, .Item(indexes(intEditCount)))
                                        intEditCount += 1
                                    End If
                            End Select

                        Next
                    End If
                End If
            End With
            Return intEditCount
        End Function

        ''' <summary>
        ''' Returns False for send modes Smb, Fax and DirectIP_FAX and True for every other mode.
        ''' CreateCollection and MoveCollection use it to leave such entries out, while the Convert
        ''' overloads never call it.
        ''' </summary>
        Private Shared Function IsEnableSendMode(ByVal source As V401.CAbbr) As Boolean

            Select Case source.WhatIsMySendMode()
                Case CEnumDefineV401.SendModeType.Smb, CEnumDefineV401.SendModeType.Fax, CEnumDefineV401.SendModeType.DirectIP_FAX
                    Return False
                Case Else
                    Return True
            End Select
        End Function

        ''' <summary>
        ''' Copies one V401 entry field by field into dest, creating dest when it is Nothing, and
        ''' returns the same object it leaves in dest. Every send-mode block is copied whatever the
        ''' entry's own send mode is. Nested objects such as SendConfiguration, FaxConfiguration and
        ''' their children are used without being created, so they must already exist on dest or a
        ''' NullReferenceException follows.
        ''' </summary>
        Public Shared Function ConvertItem( _
               ByVal source As V401.CAbbr, _
               ByRef dest As V322.CAbbr _
               ) As V322.CAbbr
            If dest Is Nothing Then
                dest = New V322.CAbbr
            End If
            With dest
                .AbbrNo = source.AbbrNo
                .Name = source.Name
                .SearchKey = source.SearchKey
                .IsWellUse = source.IsWellUse
                .EnableCommunicationSetting = source.EnableCommunicationSetting

                'ReferLicence
                .ReferLicence = New V322.Parameter.CReferLicence
                ' ReferLicence is always replaced with a new object, so only the reference level
                ' comes from the source; the use mode is fixed to "Level" and the group number to
                ' "0" whatever the source holds.
                .ReferLicence.UseReferLicence = "Level"
                .ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
                .ReferLicence.ReferGroupNo = "0"

                '送信設定
                With .SendConfiguration
                    .SendGroup = source.SendConfiguration.SendGroup

                    '通知モード
                    With .NotificationMode
                        .IsNotification = source.SendConfiguration.NotificationMode.IsNotification
                        'EMailモード
                        With .EmailMode
                            .ToInfo = source.SendConfiguration.NotificationMode.EmailMode.ToInfo
                        End With
                    End With
                    'EMail情報
                    With .EmailInfo
                        .SubjectNo = source.SendConfiguration.EmailInfo.SubjectNo
                        .ContentsNo = source.SendConfiguration.EmailInfo.ContentsNo
                    End With

                    .TargetAddressType = source.SendConfiguration.TargetAddressType
                    'アドレス情報
                    With .AddressInfo
                        .SendMode = source.SendConfiguration.AddressInfo.SendMode
                        'EMailモード
                        With .EmailMode
                            .ToInfo = source.SendConfiguration.AddressInfo.EmailMode.ToInfo
                        End With
                        'FTPサーバーモード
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
                        'SMBモード
                        With .SmbMode
                            .Host = source.SendConfiguration.AddressInfo.SmbMode.Host
                            .User = source.SendConfiguration.AddressInfo.SmbMode.User
                            .Password = source.SendConfiguration.AddressInfo.SmbMode.Password
                            .Folder = source.SendConfiguration.AddressInfo.SmbMode.Folder
                        End With
                        'BOXモード
                        With .BoxMode
                            .Name = source.SendConfiguration.AddressInfo.BoxMode.Name
                            .BoxID = source.SendConfiguration.AddressInfo.BoxMode.BoxID
                        End With
                        'FAXモード
                        With .FaxMode
                            .PhoneNumber = source.SendConfiguration.AddressInfo.FaxMode.PhoneNumber
                        End With
                        'IFAXモード
                        With .IfaxMode
                            .ToInfo = source.SendConfiguration.AddressInfo.IfaxMode.ToInfo
                        End With
                        'SIPモード
                        With .SipFaxMode
                            .PhoneNumber = source.SendConfiguration.AddressInfo.SipFaxMode.PhoneNumber
                        End With
                        'アドレスIP通知
                        With .IPAddressFaxMode
                            .Host = source.SendConfiguration.AddressInfo.IPAddressFaxMode.Host
                            .PortNo = source.SendConfiguration.AddressInfo.IPAddressFaxMode.PortNo
                        End With
                        'WebDav送信モード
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

                        ' S/MIME情報
                        .SmimeSetting.AddressNo = source.SendConfiguration.AddressInfo.SmimeSetting.AddressNo
                        .SmimeSetting.AddressType = source.SendConfiguration.AddressInfo.SmimeSetting.AddressType
                        .SmimeSetting.CertSize = source.SendConfiguration.AddressInfo.SmimeSetting.CertSize
                        .SmimeSetting.CertData = source.SendConfiguration.AddressInfo.SmimeSetting.CertData
                        .SmimeData = source.SendConfiguration.AddressInfo.SmimeData
                    End With

                End With

                'Fax設定
                With .FaxConfiguration

                    'モデル
                    .NetworkFaxMode.Model = source.FaxConfiguration.NetworkFaxMode.Model

                    'Fax共通
                    With .FaxCommonMode
                        .FaxCapability = source.FaxConfiguration.FaxCommonMode.FaxCapability
                        'モデム
                        With .CommLine
                            .IsAutoInfo = source.FaxConfiguration.FaxCommonMode.CommLine.IsAutoInfo
                            .Line = source.FaxConfiguration.FaxCommonMode.CommLine.Line
                        End With

                        .IsOverseas = source.FaxConfiguration.FaxCommonMode.IsOverseas
                        .IsEcmOFF = source.FaxConfiguration.FaxCommonMode.IsEcmOFF
                        .IsV34ModemOFF = source.FaxConfiguration.FaxCommonMode.IsV34ModemOFF

                        .InOutSide.Enable = source.FaxConfiguration.FaxCommonMode.InOutSide.Enable
                        .InOutSide.Side = source.FaxConfiguration.FaxCommonMode.InOutSide.Side

                        .NumberOfOriginal = source.FaxConfiguration.FaxCommonMode.NumberOfOriginal
                        .IsCheck = source.FaxConfiguration.FaxCommonMode.IsCheck
                    End With

                    'Fax送信
                    With .FaxSendMode
                        .IsQuickSend = source.FaxConfiguration.FaxSendMode.IsQuickSend
                        .IsPasswordSend = source.FaxConfiguration.FaxSendMode.IsPasswordSend
                        .IsPollingSend = source.FaxConfiguration.FaxSendMode.IsPollingSend
                        .IsFCode = source.FaxConfiguration.FaxSendMode.IsFCode
                        .IdSend = source.FaxConfiguration.FaxSendMode.IdSend

                        'タイマー
                        With .Timer
                            .IsEnable = _
                                    source.FaxConfiguration.FaxSendMode.Timer.IsEnable

                            'タイマー
                            With .TimeAccessValue
                                .Hour = _
                                        source.FaxConfiguration.FaxSendMode.Timer.TimeAccessValue.Hour
                                .Minute = _
                                        source.FaxConfiguration.FaxSendMode.Timer.TimeAccessValue.Minute
                            End With
                        End With
                        .TxSUB = source.FaxConfiguration.FaxSendMode.TxSUB
                        .TxPWD = source.FaxConfiguration.FaxSendMode.TxPWD
                    End With

                    'Ifax
                    With .IfaxMode
                        'Ifaxのケーパビ
                        With .Capability
                            .IfaxCapability = source.FaxConfiguration.IfaxMode.Capability.IfaxCapability
                            '解像度
                            With .ResolutionCapability
                                ' The V401 resolution flags are strings, so each one goes through
                                ' ChengeBoolean, while the paper, compression and other flags are
                                ' assigned directly.
                                .IsResol200_100 = _
                                    ChengeBoolean( _
                                           source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_100 _
                                           )
                                .IsResol200_200 = _
                                   ChengeBoolean( _
                                          source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_200 _
                                          )
                                .IsResol300_300 = _
                                   ChengeBoolean( _
                                          source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol300_300 _
                                          )
                                .IsResol400_400 = _
                                   ChengeBoolean( _
                                          source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol400_400 _
                                          )
                                .IsResol600_600 = _
                                    ChengeBoolean( _
                                           source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol600_600 _
                                           )
                            End With
                            '用紙サイズ
                            With .PaperCapability
                                .IsFaxOriginalWidth1 = _
                                        source.FaxConfiguration.IfaxMode.Capability.PaperCapability.IsFaxOriginalWidth1
                                .IsFaxOriginalWidth2 = _
                                        source.FaxConfiguration.IfaxMode.Capability.PaperCapability.IsFaxOriginalWidth2
                                .IsFaxOriginalWidth3 = _
                                        source.FaxConfiguration.IfaxMode.Capability.PaperCapability.IsFaxOriginalWidth3
                            End With
                            '圧縮
                            With .Compression
                                .IsMh = source.FaxConfiguration.IfaxMode.Capability.Compression.IsMh
                                .IsMr = source.FaxConfiguration.IfaxMode.Capability.Compression.IsMr
                                .IsMmr = source.FaxConfiguration.IfaxMode.Capability.Compression.IsMmr
                                .IsJbig = source.FaxConfiguration.IfaxMode.Capability.Compression.IsJbig
                            End With

                        End With
                    End With
                End With
                ' Overwrites any flag an existing slot had, so the result always carries the
                ' source entry's flag as mapped by Common.CCommon.GetEditFlag.
                .EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)
            End With
            Return dest
        End Function
        ''' <summary>
        ''' Turns a V401 string flag into a Boolean. An empty string gives False, and so does
        ''' Nothing, since VB compares Nothing equal to "". Anything else goes through CBool, so
        ''' "True" or "1" gives True and "0" gives False, while text CBool cannot read raises
        ''' InvalidCastException.
        ''' </summary>
        Private Shared Function ChengeBoolean(ByVal strParam As String) As Boolean
            If strParam = "" Then
                Return False
            Else
                Return CBool(strParam)
            End If
        End Function
#End Region

#Region "IConvert メンバ"

        ''' <summary>
        ''' Converts every entry with no send-mode or edit-flag filtering and adds the results in
        ''' source order; an empty source gives an empty collection.
        ''' </summary>
        Public Shared Function Convert(ByVal sourceList As V401.CAbbrCollection) As V322.CAbbrCollection
            Dim destList As New V322.CAbbrCollection
            For Each item As V401.CAbbr In sourceList
                destList.Add(Convert(item))
            Next
            Return destList
        End Function

        ''' <summary>
        ''' Starts from the V322 defaults so that members the reflection copy does not reach keep
        ''' their default values, then lets CTransferByReflection.Transfer copy members from source.
        ''' The edit flag is set afterwards through GetEditFlag, so that mapping replaces whatever
        ''' the transfer wrote there.
        ''' </summary>
        Public Shared Function Convert(ByVal source As V401.CAbbr) As V322.CAbbr
            Dim dest As New V322.CAbbr
            dest.SetDefault(True)
            CTransferByReflection.Transfer(source, CType(dest, Object))
            dest.EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)
            Return dest

        End Function

#End Region

    End Class

End Namespace
