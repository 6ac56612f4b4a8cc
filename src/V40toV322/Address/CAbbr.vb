' Converts V40 address book entries into V322 entries, either as a fresh collection
' (CreateCollection) or by overwriting chosen slots of an existing V322 collection
' (MoveCollection). Both paths drop entries whose send mode IsEnableSendMode rejects, and both
' hand each remaining entry to ConvertItem, which copies the fields. CreateCollection passes
' Nothing so ConvertItem allocates a new entry. MoveCollection passes an existing target so that
' entry is filled in place. ConvertItem is public and can also be called on its own with either
' kind of destination.
Imports V40Address = DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address
Imports V322Address = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV322.Common

Namespace V40toV322.Address
Public Class CAbbr
#Region "CreateAbbrCollection"
    ''-----------------------------------------------------------------------------
    '''	<summary>
    '''     すべてのアドレス帳を変換する
    ''' </summary>
    ''' <param name="sourceList">入力元のアドレス帳コレクション</param>
    ''' <returns>出力先のアドレス帳コレクション</returns>
    ''' -----------------------------------------------------------------------------
    Public Shared Function CreateCollection(ByVal sourceList As V40Address.CAbbrCollection) As V322Address.CAbbrCollection
        ' The result can be shorter than sourceList because entries with a rejected send mode are
        ' skipped; an empty source gives an empty collection.
        Dim resultCollection As New V322Address.CAbbrCollection()

        For Each abbrData As V40Address.CAbbr In sourceList
            If Not IsEnableSendMode(abbrData) Then
                Continue For
            End If
            ' Nothing as destination makes ConvertItem build a new V322 entry, so no entry of the
            ' result shares an object with another.
            resultCollection.Add(ConvertItem(abbrData, Nothing))
        Next
        Return resultCollection
    End Function
#End Region
#Region "MoveAbbrItem"
    ''-----------------------------------------------------------------------------
    '''	<summary>
    '''     指定されたアドレス帳を変換する（All Or None）
    ''' </summary>
    ''' <param name="sourceList">入力元のアドレス帳コレクション</param>
    ''' <param name="destList">出力先のアドレス帳コレクション</param>
    ''' <param name="intStartIndex">変換の開始位置</param>
    ''' <returns>出力先のアドレス帳コレクション</returns>
    ''' -----------------------------------------------------------------------------
    Public Shared Function MoveCollection(ByVal sourceList As V40Address.CAbbrCollection, ByRef destList As V322Address.CAbbrCollection, ByVal intStartIndex As Integer) As Integer
        Dim cnt As Integer
        Dim hitCount As Integer = 0
        ' hitIndex collects the destList positions that may be overwritten; it stays Nothing until
        ' the first hit, and i doubles as the count of written entries and the return value.
        Dim hitIndex() As Integer = Nothing
        Dim i As Integer = 0

        ' Returns 0 without scanning when intStartIndex is beyond the last index of destList.
        ' For example, with 5 entries, a start of 5 or more does nothing.
        If intStartIndex >= destList.Count Then
            Return i
        End If
        With destList
            ' Only target entries flagged Add or Update become slots. For example, with
            ' intStartIndex 2 and flags [Add, None, Update, Add, None], indexes 2 and 3 are
            ' recorded, giving hitIndex {2, 3} and hitCount 2.
            For cnt = intStartIndex To .Count - 1
                Select Case .Item(cnt).EditFlag
                    ' The empty Case body lets Add and Update fall through to the recording below;
                    ' every other flag skips the slot.
                    Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Add, DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Update
                    Case Else
                        Continue For
                End Select
                ' The array grows by one element per hit, keeping earlier indexes, so its length
                ' always equals hitCount after the increment.
                ReDim Preserve hitIndex(hitCount)
                hitIndex(hitCount) = cnt
                hitCount += 1
            Next
            ' With no slot found the source is never read and 0 is returned, leaving destList
            ' unchanged.
            If hitCount <= 0 Then
                Return i
            End If
        End With

        ' Qualifying source entries are paired with target slots in order: the i-th entry goes to
        ' the i-th hit. Qualifying entries beyond the last hit are not written.
        For Each abbrData As V40Address.CAbbr In sourceList
            ' Source entries with any other EditFlag, and those with a rejected send mode, are
            ' passed over without using up a slot.
            Select Case abbrData.EditFlag
                Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.NONE, DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Add, DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Update
                    If IsEnableSendMode(abbrData) Then
                        ' The loop stops at the first qualifying entry that has no slot left. With
                        ' hitIndex {2, 3} and qualifying entries A, B, C, A goes to index 2, B to
                        ' index 3, C is not written, and 2 is returned.
                        If i >= hitCount Then Exit For
                        ' Because the target entry is not Nothing, ConvertItem overwrites its
                        ' fields on the same object already held in destList.
                        ConvertItem(abbrData, destList.Item(hitIndex(i)))
                        i += 1
                    End If
            End Select
        Next
        Return i
    End Function
#End Region
    ''' <summary>
    ''' Returns False only for the SEP, DSMP and SIPFax send modes; any other value, including one
    ''' not listed here, counts as convertible.
    ''' </summary>
    Private Shared Function IsEnableSendMode(ByVal source As V40Address.CAbbr) As Boolean
        Select Case source.WhatIsMySendMode
            Case DataObjectV40.Device.Common.CEnumDefine.SendModeType.SendMode_SEP, DataObjectV40.Device.Common.CEnumDefine.SendModeType.SendMode_DSMP, DataObjectV40.Device.Common.CEnumDefine.SendModeType.SendMode_SIPFax
                Return False
            Case Else
                Return True
        End Select
    End Function
    ''' <summary>
    ''' Fills dest in place when it is given, or creates a new entry and stores it back through the
    ''' ByRef parameter; the returned object is the same one as dest.
    ''' </summary>
    Public Shared Function ConvertItem(ByVal source As V40Address.CAbbr, ByRef dest As V322Address.CAbbr) As V322Address.CAbbr
        If dest Is Nothing Then
            dest = New V322Address.CAbbr
        End If
        With dest
            .AbbrNo = source.AbbrNo
            .Name = source.Name
            .SearchKey = source.SearchKey
            .IsWellUse = source.IsWellUse
            .EnableCommunicationSetting = source.EnableCommunicationSetting

            ' ReferLicence is always replaced by a new object rather than filled. UseReferLicence
            ' is fixed to "Level" and ReferGroupNo to "0", and only the reference level comes from
            ' the source.
            .ReferLicence = New DataObjectV322.Device.Address.Parameter.CReferLicence
            With .ReferLicence
                .UseReferLicence = "Level"
                .ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
                .ReferGroupNo = "0"
            End With

            ' From here on, fields are written into the nested objects dest already holds; unlike
            ' ReferLicence, none of them is replaced.
            With .SendConfiguration
                .SendGroup = source.SendConfiguration.SendGroup
                With .NotificationMode
                    .IsNotification = source.SendConfiguration.NotificationMode.IsNotification
                    With .EmailMode
                        .ToInfo = source.SendConfiguration.NotificationMode.EmailMode.ToInfo
                    End With
                End With
                With .EmailInfo
                    '2013/06/25 CopyAndScanUsability
                    .SubjectNo = source.SendConfiguration.EmailInfo.SubjectNo
                    .ContentsNo = source.SendConfiguration.EmailInfo.ContentsNo
                End With
                .TargetAddressType = source.SendConfiguration.TargetAddressType
                With .AddressInfo
                    .SendMode = source.SendConfiguration.AddressInfo.SendMode
                    '2013/11/06 V34内部サーバー対応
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
                    'Fax V34内部サーバー対応 Change Start
                    With .SipFaxMode
                        .PhoneNumber = source.SendConfiguration.AddressInfo.SipFaxMode.PhoneNumber
                    End With
                    'Fax V34内部サーバー対応 Change End
                    'Fax V36対応 Add Start
                    With .IPAddressFaxMode
                        .Host = source.SendConfiguration.AddressInfo.IPAddressFaxMode.Host
                        .PortNo = source.SendConfiguration.AddressInfo.IPAddressFaxMode.PortNo
                    End With
                    'Fax V36対応 Add End
                    .AbbrNo = source.SendConfiguration.AddressInfo.AbbrNo
                    .GroupAbbrNo = source.SendConfiguration.AddressInfo.GroupAbbrNo
                End With
            End With

            With .FaxConfiguration
                .NetworkFaxMode.Model = source.FaxConfiguration.NetworkFaxMode.Model
                With .FaxCommonMode
                    .FaxCapability = source.FaxConfiguration.FaxCommonMode.FaxCapability
                    With .CommLine
                        '2013/11/21 内部サーバー対応
                        .IsAutoInfo = source.FaxConfiguration.FaxCommonMode.CommLine.IsAutoInfo
                        .Line = source.FaxConfiguration.FaxCommonMode.CommLine.Line
                    End With
                    .IsOverseas = source.FaxConfiguration.FaxCommonMode.IsOverseas
                    .IsEcmOFF = source.FaxConfiguration.FaxCommonMode.IsEcmOFF
                    '2014/07/22 VNC不具合No.8対応
                    .IsV34ModemOFF = source.FaxConfiguration.FaxCommonMode.IsV34ModemOFF
                    '2014/07/22 VNC不具合No.8対応
                    'Fax V36対応 Add Start
                    With .InOutSide
                        .Enable = source.FaxConfiguration.FaxCommonMode.InOutSide.Enable
                        .Side = source.FaxConfiguration.FaxCommonMode.InOutSide.Side
                    End With
                    'Fax V36対応 Add End
                    .NumberOfOriginal = source.FaxConfiguration.FaxCommonMode.NumberOfOriginal
                    .IsCheck = source.FaxConfiguration.FaxCommonMode.IsCheck
                    '2014/07/10 ZD不具合No.65
                End With
                With .FaxSendMode
                    .IsQuickSend = source.FaxConfiguration.FaxSendMode.IsQuickSend
                    .IsPasswordSend = source.FaxConfiguration.FaxSendMode.IsPasswordSend
                    .IsPollingSend = source.FaxConfiguration.FaxSendMode.IsPollingSend
                    .IsFCode = source.FaxConfiguration.FaxSendMode.IsFCode
                    .IdSend = source.FaxConfiguration.FaxSendMode.IdSend
                    'Fax Add Start
                    With .Timer
                        .IsEnable = source.FaxConfiguration.FaxSendMode.Timer.IsEnable
                        With .TimeAccessValue
                            .Hour = source.FaxConfiguration.FaxSendMode.Timer.TimeAccessValue.Hour
                            .Minute = source.FaxConfiguration.FaxSendMode.Timer.TimeAccessValue.Minute
                        End With
                    End With
                    'Fax Add End
                    '2014/03/20 Fax SUB PWD対応
                    .TxSUB = source.FaxConfiguration.FaxSendMode.TxSUB
                    .TxPWD = source.FaxConfiguration.FaxSendMode.TxPWD
                    '2014/03/20 Fax SUB PWD対応
                End With
                'Fax Add Start
                With .IfaxMode
                    With .Capability
                        ' The Ifax capability and resolution flags pass through
                        ' CCommon.ChengeBoolean instead of being assigned directly, unlike the
                        ' paper and compression flags below, which are copied as they are.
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
                'Fax Add End
            End With
            ' The V40 edit flag is mapped through CCommon.GetEditFlag because the source and
            ' target use different enum types.
            .EditFlag = CCommon.GetEditFlag(source.EditFlag)
        End With
        Return dest
    End Function
End Class
End Namespace
