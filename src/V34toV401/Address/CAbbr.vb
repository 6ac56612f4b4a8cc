'------------------------------------------------------------------------------
' ファイル名       ：   CAbbr.vb
' 機能        :   変換情報を持つAbbrクラス
' 
'------------------------------------------------------------------------------
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.Parameter.CEmailInfo
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V34toV401.Common
Namespace V34toV401.Address

    ''' <summary>
    ''' Converts address-book abbreviation entries from the V34 data objects into their V401
    ''' counterparts. CreateCollection builds a new V401 collection from the eligible source
    ''' entries, while MoveCollection overwrites selected existing entries of a V401 collection in
    ''' place. Both filter source entries through IsEnableSendMode and hand the field mapping to
    ''' ConvertItem. ConvertItem either fills a V401 entry the caller supplies or creates one when
    ''' given Nothing, so the same mapping serves both the building path and the overwriting path.
    ''' The class holds no state, and every member is Shared.
    ''' </summary>
    Public Class CAbbr

        ' ************************************************************************************************
        ' 機能：	Abbrデバイス設定情報　コレクションセット作成
        '
        ' 返り値：	CResult： - 処理結果
        '
        ' 機能説明： 属性の値が保存値であるものを変換する
        '
        ' 備考：
        '*************************************************************************************************
        Public Shared Function CreateCollection(ByVal sourceList As DataObjectV34.Device.Address.CAbbrCollection _
                                            ) As DataObjectV401.Device.Address.CAbbrCollection
            ' A fresh collection is returned on every call, and an empty source list yields an
            ' empty collection.
            Dim collect As New DataObjectV401.Device.Address.CAbbrCollection
            Dim abbr As DataObjectV34.Device.Address.CAbbr
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Conflict with the function added for Execute for print key using X number
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Start

            'XXX_005対応　半復活　対象外レコードを登録しないように変更
            For Each abbr In sourceList
                ' Entries whose send mode is Box, Print or Program are dropped, so result indices
                ' need not match source indices. Example: a source of Fax, Box and WebDav entries
                ' yields two entries, the Fax one and then the WebDav one.
                If IsEnableSendMode(abbr) Then
                    ' Passing Nothing makes ConvertItem allocate a new V401 entry, which is then
                    ' appended in source order.
                    collect.Add(ConvertItem(abbr, Nothing))
                End If
            Next
            ' End
            Return collect
        End Function

        ' ************************************************************************************************
        ' 機能：	指定した範囲にあるコレクションを追加する
        '
        ' 返り値：	処理した件数
        '
        ' 機能説明：EditFlag = 2, 4のものを一括追加する
        '
        ' 備考：
        '*************************************************************************************************
        Public Shared Function MoveCollection(ByVal sourceList As DataObjectV34.Device.Address.CAbbrCollection, _
                                    ByRef destList As DataObjectV401.Device.Address.CAbbrCollection, _
                                    ByVal intStartIndex As Integer _
                                    ) As Integer
            Dim iloop As Integer

            ' Holds, in ascending order, the destList indices that qualify for overwriting. It
            ' grows one slot at a time through ReDim Preserve and stays Nothing when no index
            ' qualifies.
            Dim targetList() As Integer = Nothing
            ' Counts the qualifying destination indices, and is always the next free slot in
            ' targetList.
            Dim intTargetCount As Integer = 0

            '追加先リストにて当たったところを保持

            Dim intLoop As Integer = 0
            ' destList is passed ByRef, but only its existing items are changed. Nothing is added
            ' or removed, so its Count stays the same.
            With destList
                ' Only runs when at least one position remains from intStartIndex. With Count = 5,
                ' a start of 3 scans positions 3 and 4, while a start of 4 scans position 4
                ' only.
                If intStartIndex <= .Count - 1 Then
                    ' Example: with Count 5, a start of 1 and flags at positions 1 to 4 of
                    ' notEdit, some other flag, UpdateInfo and notEdit, targetList becomes {1, 3,
                    ' 4} and intTargetCount becomes 3.
                    For iloop = intStartIndex To .Count - 1
                        'EditFlagをみて対象かどうかを決定
                        Select Case .Item(iloop).EditFlag
                            '追加と更新対象
                            Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.notEdit, DataObjectV401.Device.Common.CEnumDefine.EEditFlag.UpdateInfo
                            Case Else
                                ' Any other destination flag keeps that position out of
                                ' targetList, so the entry there is never overwritten.
                                Continue For
                        End Select

                        'サイズの拡張
                        ReDim Preserve targetList(intTargetCount)
                        'index格納
                        targetList(intTargetCount) = iloop
                        intTargetCount = intTargetCount + 1
                    Next


                    ' When no position qualifies, the source list is not walked at all and the
                    ' method returns 0.
                    If intTargetCount > 0 Then
                        'V2層からコレクションと同じ個数の情報を抽出
                        For Each abbr As DataObjectV34.Device.Address.CAbbr In sourceList
                            ' Source entries are filtered twice, first by EditFlag here and then
                            ' by send mode below. Only entries that pass both filters use up a
                            ' target position.
                            Select Case abbr.EditFlag
                                ' InsertInfo is accepted on the source side, although it is not
                                ' among the destination flags matched above. Source entries with
                                ' any other flag are skipped.
                                Case DataObjectV34.Device.Common.CEnumDefine.EEditFlag.InsertInfo, DataObjectV34.Device.Common.CEnumDefine.EEditFlag.notEdit, DataObjectV34.Device.Common.CEnumDefine.EEditFlag.UpdateInfo
                                    ''***2009/05/08 XXX_005対応　半復活　***
                                    ''***対象外モードの場合登録しない***

                                    'ﾌﾟﾛﾊﾟﾃｨの内容をデータオブジェクトに反映（配列のインデックス位置も指定する）
                                    If IsEnableSendMode(abbr) = True AndAlso intLoop < intTargetCount Then
                                        ' The k-th eligible source entry overwrites the k-th
                                        ' matched position. Eligible source entries beyond
                                        ' intTargetCount are not written, as no matched position
                                        ' remains for them. Matched positions left over keep their
                                        ' old contents. ConvertItem also writes the source
                                        ' EditFlag into the overwritten entry.
                                        ConvertItem(abbr, .Item(targetList(intLoop)))
                                        ' intLoop counts the writes done and also indexes
                                        ' targetList, so it advances only after an overwrite.
                                        intLoop = intLoop + 1
                                    End If

                                    ''***2009/05/08 XXX_005対応　半復活　***

                            End Select
                        Next

                    End If

                End If
            End With

            ' Returns the number of entries overwritten, which is at most intTargetCount.
            ' Continuing the example, four eligible source entries write positions 1, 3 and 4 and
            ' return 3. Two eligible entries write positions 1 and 3 and return 2.
            Return intLoop
        End Function
        ''' <summary>
        ''' Decides whether a V34 entry is carried into the V401 output, based only on the mode that
        ''' WhatIsMySendMode reports.
        ''' </summary>
        Private Shared Function IsEnableSendMode(ByVal source As DataObjectV34.Device.Address.CAbbr) As Boolean

            Select Case source.WhatIsMySendMode()
                ' Box, Print and Program are the only modes that exclude an entry.
                Case DataObjectV34.Device.Common.CEnumDefine.SendModeType.Box, _
                     DataObjectV34.Device.Common.CEnumDefine.SendModeType.Print, _
                     DataObjectV34.Device.Common.CEnumDefine.SendModeType.Program
                    IsEnableSendMode = False
                ' The explicit fax and WebDav list gives the same result as the Case Else, so
                ' every mode outside the three excluded ones returns True.
                Case DataObjectV34.Device.Common.CEnumDefine.SendModeType.Fax, _
                     DataObjectV34.Device.Common.CEnumDefine.SendModeType.Ifax, _
                     DataObjectV34.Device.Common.CEnumDefine.SendModeType.SipFax, _
                     DataObjectV34.Device.Common.CEnumDefine.SendModeType.IPAddressFax, _
                     DataObjectV34.Device.Common.CEnumDefine.SendModeType.WebDav
                    IsEnableSendMode = True
                Case Else
                    IsEnableSendMode = True
            End Select

        End Function

        ' ************************************************************************************************
        ' 機能：	Abbr設定情報をコピーする
        '
        ' 返り値：	DataObjectV401.Device.Address.CAbbr： - Abbr設定情報
        '
        ' 機能説明：SourceのAbbr設定情報をDestRef（null可）にコピーし、DestRefを返す。
        '
        ' 備考：    
        '*************************************************************************************************
        Public Shared Function ConvertItem(ByVal source As DataObjectV34.Device.Address.CAbbr, _
                                        ByRef dest As DataObjectV401.Device.Address.CAbbr _
                                        ) As DataObjectV401.Device.Address.CAbbr

            ' Callers pass Nothing to get a new entry, or pass an existing entry to overwrite it.
            ' Because dest is ByRef, a caller variable holding Nothing is also set to the new
            ' object.
            If dest Is Nothing Then
                dest = New DataObjectV401.Device.Address.CAbbr
            End If
            ' The nested objects of dest, such as SendConfiguration, FaxConfiguration and their
            ' sub-parts, are written into but not created here. They must already exist on dest,
            ' or a NullReferenceException follows.
            With dest
                ' dest.AbbrNo and the AddressInfo.AbbrNo further down are each copied from their
                ' own source field.
                .AbbrNo = source.AbbrNo
                .Name = source.Name
                .SearchKey = source.SearchKey
                .IsWellUse = source.IsWellUse
                .EnableCommunicationSetting = source.EnableCommunicationSetting
                ' ReferLicence is the one sub-object replaced on every call, so any earlier
                ' contents of dest's ReferLicence are discarded. Only ReferPossibleLevel comes
                ' from the source; UseReferLicence and ReferGroupNo get the fixed strings below.
                .ReferLicence = New DataObjectV401.Device.Address.Parameter.CReferLicence
                .ReferLicence.UseReferLicence = "Level"
                .ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
                .ReferLicence.ReferGroupNo = "0"

                ' Every transport-specific block (mail, FTP, SMB, box, fax, Ifax, SIP fax,
                ' IP-address fax and WebDAV) is copied whatever SendMode holds, so the V401 entry
                ' carries all of them.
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

                        ' The FTP user and password, like the SMB and WebDAV credentials below,
                        ' are copied as they stand, with no transformation.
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

                        ' SmimeSetting is copied member by member into the existing object on
                        ' dest, whereas SmimeData is assigned in a single step.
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

                    With .IfaxMode.Capability
                        ' The Ifax capability and resolution flags pass through
                        ' CCommon.ChengeBoolean, while the paper-width and compression flags below
                        ' are assigned directly.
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

                ' EditFlag goes through CCommon.GetEditFlag rather than direct assignment, because
                ' the V34 and V401 EEditFlag enumerations are separate types.
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)

            End With
            ' The result is both returned and left in the ByRef dest, so a caller may use either
            ' one.
            ConvertItem = dest
        End Function


    End Class

End Namespace
