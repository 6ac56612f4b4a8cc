' Converts abbreviated address entries (短縮宛先) from the V34 data objects to the V40 ones.
' CreateCollection builds a new V40 list, and MoveCollection writes into chosen slots of an
' existing V40 list. Both leave out entries whose send mode is fax, IP-address fax or SIP fax,
' using IsEnableSendMode, and pass each kept entry to ConvertItem, which copies fields one by one
' and maps the edit flag. The two Convert overloads keep every entry instead: each new V40 object
' is reset with SetDefault(True) and then filled by CTransferByReflection.Transfer. All members
' are Shared and keep no state between calls.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V34toV40.Common.CCommon

Namespace V34toV40.Address

    ''' <summary>
    ''' 短縮宛先
    ''' </summary>
    Public Class CAbbr

        ''' <summary>
        ''' 全件変換
        ''' </summary>
        ''' <param name="sourceList">変換元</param>
        Public Shared Function CreateCollection(ByVal sourceList As DataObjectV34.Device.Address.CAbbrCollection) As DataObjectV40.Device.Address.CAbbrCollection

            Dim destList As New DataObjectV40.Device.Address.CAbbrCollection

            ' Kept entries appear in the same relative order as in sourceList; an empty source
            ' gives an empty list, and passing Nothing to ConvertItem makes each element a new
            ' object.
            For Each item As DataObjectV34.Device.Address.CAbbr In sourceList
                '◆変換対象データ
                If IsEnableSendMode(item) = True Then
                    destList.Add(ConvertItem(item, Nothing))
                End If
            Next

            Return destList

        End Function

        ''' <summary>
        ''' 一部変換
        ''' </summary>
        ''' <param name="sourceList">変換元</param>
        ''' <param name="destList">相手先</param>
        ''' <param name="intStartIndex">開始インデックス</param>
        Public Shared Function MoveCollection( _
            ByVal sourceList As DataObjectV34.Device.Address.CAbbrCollection, _
            ByRef destList As DataObjectV40.Device.Address.CAbbrCollection, _
            ByVal intStartIndex As Integer _
        ) As Integer

            ' intMaxSize counts the destination slots found, intIndexList holds their indexes, and
            ' intSize counts the slots already filled from sourceList; intSize is also the return
            ' value.
            Dim intMaxSize As Integer

            Dim intIndexList() As Integer = Nothing
            Dim intSize As Integer = 0

            intMaxSize = 0

            '------------------------------------------------------------------------------
            '   変換対象インデックスリストを取得
            '------------------------------------------------------------------------------
            With destList
                ' Work is done only when intStartIndex is at or below the last index of destList.
                ' Otherwise 0 is returned and destList is left unchanged.
                If intStartIndex <= .Count - 1 Then
                    ' Only destination entries flagged Add or Update become slots, in ascending
                    ' index order. Example: with five entries, intStartIndex 2, and entries 2 and
                    ' 4 flagged Add or Update, intIndexList ends as {2, 4} and intMaxSize as 2.
                    For intIndex As Integer = intStartIndex To .Count - 1
                        Select Case .Item(intIndex).EditFlag
                            Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Add, DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Update
                                ' ReDim Preserve grows the array by one element per slot and keeps
                                ' the indexes already stored. The array stays Nothing when no slot
                                ' is found, and the intMaxSize check below keeps it from being
                                ' read then.
                                ReDim Preserve intIndexList(intMaxSize)
                                intIndexList(intMaxSize) = intIndex
                                intMaxSize += 1
                        End Select
                    Next

                    ' With no slot there is nothing to write into, so sourceList is not read and 0
                    ' is returned.
                    If intMaxSize > 0 Then
                        ' Source and destination are paired by position, not by AbbrNo or any key:
                        ' the n-th source entry that passes both filters goes into the n-th slot.
                        For Each item As DataObjectV34.Device.Address.CAbbr In sourceList
                            Select Case item.EditFlag
                                ' Unlike the destination filter, Delete also counts here, so a
                                ' deleted source entry still takes a slot; ConvertItem then sets
                                ' that slot's flag from the source flag through GetEditFlag.
                                Case DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Add, DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Update, DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Delete
                                    '◆変換対象データ
                                    If IsEnableSendMode(item) = True Then
                                        ' The limit is checked after both filters, so only usable
                                        ' entries are counted. Continuing the example, take
                                        ' sources A (Add), B (Update, fax mode), C (Delete) and D
                                        ' (Add). A fills slot 2 and B is skipped by
                                        ' IsEnableSendMode. C fills slot 4. At D, intSize is 2, so
                                        ' the loop ends and 2 is returned. Leftover source entries
                                        ' are not converted, and leftover slots keep their
                                        ' contents.
                                        If intSize >= intMaxSize Then Exit For
                                        '◆＋１＝宛先アイテム取得
                                        ConvertItem(item, .Item(intIndexList(intSize)))
                                        ' The call above fills the slot entry in place when it is
                                        ' not Nothing, so its return value is not needed; intSize
                                        ' then moves on to the next slot.
                                        intSize += 1
                                    End If
                            End Select
                        Next
                    End If
                End If
            End With

            ' The count tells the caller how many leading slots of intIndexList were overwritten.
            ' It is 0 when intStartIndex is past the end, when no slot was found, or when no
            ' source entry qualified.
            Return intSize

        End Function

        ''' <summary>
        ''' 変換対象判定
        ''' </summary>
        ''' <param name="source">変換元データ</param>
        Private Shared Function IsEnableSendMode(ByVal source As DataObjectV34.Device.Address.CAbbr) As Boolean

            ' An entry whose send mode is fax, IP-address fax or SIP fax returns False and is left
            ' out of both CreateCollection and MoveCollection. Any other mode, including ones not
            ' listed, falls through to the final True.
            Select Case source.WhatIsMySendMode()
                Case DataObjectV34.Device.Common.CEnumDefine.SendModeType.FaxMode, _
                    DataObjectV34.Device.Common.CEnumDefine.SendModeType.IPAddressFaxMode, _
                    DataObjectV34.Device.Common.CEnumDefine.SendModeType.SipFaxMode
                    Return False
                Case Else
            End Select

            Return True

        End Function

        ''' <summary>
        ''' 短縮宛先１件変換
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DataObjectV34.Device.Address.CAbbr, _
                                           ByRef dest As DataObjectV40.Device.Address.CAbbr) As DataObjectV40.Device.Address.CAbbr

            ' With Nothing, a new entry is created and, since dest is ByRef, handed back to the
            ' caller's variable. An existing entry is overwritten in place, and any field not
            ' assigned below keeps its previous value, because SetDefault is not called here as it
            ' is in Convert.
            If dest Is Nothing Then
                dest = New DataObjectV40.Device.Address.CAbbr
            End If

            With dest

                '------------------------------------------------------------------------------
                '   短縮宛先
                '------------------------------------------------------------------------------
                .AbbrNo = source.AbbrNo
                .Name = source.Name
                .SearchKey = source.SearchKey

                .IsWellUse = source.IsWellUse
                .EnableCommunicationSetting = source.EnableCommunicationSetting

                '------------------------------------------------------------------------------
                '   送信情報
                '------------------------------------------------------------------------------
                .ReferLicence = New DataObjectV40.Device.Address.Parameter.CReferLicence
                ' ReferLicence is replaced by a new object rather than filled, so no earlier value
                ' of it in dest survives. Only the level comes from the source, while
                ' UseReferLicence is set to "Level" and ReferGroupNo to "0" for every entry.
                .ReferLicence.UseReferLicence = "Level"

                .ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
                .ReferLicence.ReferGroupNo = "0"

                '------------------------------------------------------------------------------
                '   送信先設定
                '------------------------------------------------------------------------------
                With dest.SendConfiguration

                    ' From here on, sub-objects of dest such as SendConfiguration are filled in
                    ' place, not replaced. If one of them is Nothing, the member access throws
                    ' NullReferenceException.
                    .SendGroup = source.SendConfiguration.SendGroup

                    '   通知方法
                    With .NotificationMode
                        .IsNotification = source.SendConfiguration.NotificationMode.IsNotification

                        '   Emailモード
                        With .EmailMode
                            .ToInfo = source.SendConfiguration.NotificationMode.EmailMode.ToInfo
                        End With
                    End With

                    '------------------------------------------------------------------------------
                    '   件名本文
                    '------------------------------------------------------------------------------
                    With .EmailInfo
                        .SubjectNo = source.SendConfiguration.EmailInfo.SubjectNo
                        .ContentsNo = source.SendConfiguration.EmailInfo.ContentsNo
                    End With

                    .TargetAddressType = source.SendConfiguration.TargetAddressType

                    '------------------------------------------------------------------------------
                    '   宛先情報
                    '------------------------------------------------------------------------------
                    With .AddressInfo

                        '   宛先指定方法
                        .SendMode = source.SendConfiguration.AddressInfo.SendMode

                        '   宛先指定(Email)
                        With .EmailMode
                            ' Settings for every destination kind (email, FTP, SMB, box, fax,
                            ' IFAX, SIP fax, IP-address fax) are copied whatever SendMode says, so
                            ' data for unused kinds is carried over unchanged.
                            .ToInfo = source.SendConfiguration.AddressInfo.EmailMode.ToInfo
                        End With

                        '   宛先指定(FTP)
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

                        '   宛先指定(SMB)
                        With .SmbMode
                            .Host = source.SendConfiguration.AddressInfo.SmbMode.Host
                            .User = source.SendConfiguration.AddressInfo.SmbMode.User
                            .Password = source.SendConfiguration.AddressInfo.SmbMode.Password
                            .Folder = source.SendConfiguration.AddressInfo.SmbMode.Folder
                        End With

                        '   宛先指定(ボックス)
                        With .BoxMode
                            .Name = source.SendConfiguration.AddressInfo.BoxMode.Name
                            .BoxID = source.SendConfiguration.AddressInfo.BoxMode.BoxID
                        End With

                        '   宛先指定(FAX)
                        With .FaxMode
                            .PhoneNumber = source.SendConfiguration.AddressInfo.FaxMode.PhoneNumber
                        End With

                        '   宛先指定(IFAX)
                        With .IfaxMode
                            .ToInfo = source.SendConfiguration.AddressInfo.IfaxMode.ToInfo
                        End With

                        '   宛先指定(SipFax)
                        With .SipFaxMode
                            .PhoneNumber = source.SendConfiguration.AddressInfo.SipFaxMode.PhoneNumber
                        End With

                        '   宛先指定（IPアドレスFAX)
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

            End With

            '------------------------------------------------------------------------------
            '   ファクス情報
            '------------------------------------------------------------------------------
            With dest.FaxConfiguration

                '   機器ファクス指定
                .NetworkFaxMode.Model = source.FaxConfiguration.NetworkFaxMode.Model

                '   ファクス共通設定
                With .FaxCommonMode
                    .FaxCapability = source.FaxConfiguration.FaxCommonMode.FaxCapability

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

                '   ファクス送信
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

                '   IFAX
                With .IfaxMode
                    With .Capability
                        .IfaxCapability = source.FaxConfiguration.IfaxMode.Capability.IfaxCapability

                        With .ResolutionCapability
                            ' The V34 resolution capabilities are read as text and turned into
                            ' Boolean flags through ChengeBoolean. Example: "True" gives True, and
                            ' "" gives False.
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

            '------------------------------------------------------------------------------
            '   編集フラグ
            '------------------------------------------------------------------------------
            dest.EditFlag = UnityToUnity.V34toV40.Common.CCommon.GetEditFlag(source.EditFlag)

            ' Returns the same object now held in the caller's ByRef variable, so either can be
            ' used; CreateCollection uses the result, and MoveCollection relies on the in-place
            ' fill.
            Return dest

        End Function

        Private Shared Function ChengeBoolean(ByVal strParam As String) As Boolean

            ' In VB a Nothing string also compares equal to "", so both Nothing and empty text
            ' give False instead of reaching CBool.
            If strParam = "" Then
                Return False
            Else
                ' CBool accepts "True"/"False" text and numeric text, where any nonzero number
                ' gives True. Other text throws InvalidCastException, which is not caught here.
                Return CBool(strParam)
            End If

        End Function

        ''' <summary>
        ''' 全件変換
        ''' </summary>
        ''' <param name="sourceList">変換元</param>
        Public Shared Function Convert(ByVal sourceList As DataObjectV34.Device.Address.CAbbrCollection) As DataObjectV40.Device.Address.CAbbrCollection

            ' Unlike CreateCollection, this keeps every entry, fax modes included, and builds each
            ' one through the single-entry Convert below; an empty source gives an empty list.
            Dim destList As New DataObjectV40.Device.Address.CAbbrCollection

            For Each item As DataObjectV34.Device.Address.CAbbr In sourceList
                destList.Add(Convert(item))
            Next

            Return destList

        End Function

        ''' <summary>
        ''' 変換
        ''' </summary>
        ''' <param name="source">変換元</param>
        Public Shared Function Convert(ByVal source As DataObjectV34.Device.Address.CAbbr) As DataObjectV40.Device.Address.CAbbr

            ' SetDefault runs before the transfer, so any field that
            ' CTransferByReflection.Transfer does not assign keeps the value SetDefault gave it.
            Dim dest As New DataObjectV40.Device.Address.CAbbr

            '------------------------------------------------------------------------------
            '   デフォルト値を設定
            '------------------------------------------------------------------------------
            dest.SetDefault(True)

            '------------------------------------------------------------------------------
            '   デフォルト値で設定さるため値は判定をする
            '   判定値以外はコンバートしない
            '------------------------------------------------------------------------------
            CTransferByReflection.Transfer(source, CObj(dest))

            '------------------------------------------------------------------------------
            '   編集フラグの設定
            '------------------------------------------------------------------------------
            dest.EditFlag = UnityToUnity.V34toV40.Common.CCommon.GetEditFlag(source.EditFlag)

            ' EditFlag was assigned after the transfer, so the flag mapped by GetEditFlag replaces
            ' whatever the transfer may have written there.
            Return dest

        End Function

    End Class

End Namespace
