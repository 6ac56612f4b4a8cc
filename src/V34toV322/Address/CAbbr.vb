' Converts V34 abbreviated-number address entries into V322 entries, either one at a time or as a
' whole collection. CreateCollection and MoveCollection first filter each entry through
' IsEnableSendMode and then copy it with ConvertItem's explicit field-by-field mapping.
' CreateCollection builds new V322 entries, while MoveCollection writes over the Insert/Update
' slots of a destination list the caller already holds. The Convert overloads skip that filter:
' they start from SetDefault(True) and pass the work to CTransferByReflection.Transfer. Every path
' ends by mapping EditFlag through KM.GetEditFlag, and all members are Shared with no state kept
' between calls.
#Region " Option / Imports "
Option Explicit On
Option Strict On

Imports KM = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V34toV322.Common.CCommon

#End Region

Namespace V34toV322.Address

    ' *********************************************************************************
    '  アドレス帳 短縮 品名変換クラス
    '	[Ver]
    '		Ver.01  2012.11.09  DataConvertV322(2.3.3)から流用
    ' *********************************************************************************

    Public Class CAbbr

        ''' <summary>
        ''' 新短縮アドレス帳 データコレクションから旧短縮アドレス帳データコレクションを作成 
        ''' </summary>
        ''' <param name="sourceList">新短縮アドレス帳データコレクション</param>
        ''' <returns>短縮アドレス帳データコレクション</returns>
        ''' <remarks>
        ''' </remarks>
        Public Shared Function CreateCollection(ByVal sourceList As DataObjectV34.Device.Address.CAbbrCollection) As DataObjectV322.Device.Address.CAbbrCollection

            ' An empty sourceList gives back an empty collection.
            Dim resultList As New DataObjectV322.Device.Address.CAbbrCollection

            ' Kept entries are added in the same order as in sourceList.
            For Each source As DataObjectV34.Device.Address.CAbbr In sourceList
                If IsEnableSendMode(source) Then       'OK       追加対象・変換対象
                    ' Passing the literal Nothing makes ConvertItem create a new V322 entry and
                    ' return it. An entry is dropped only when its send mode is EmailWCS, FtpWCS
                    ' or SmbWCS.
                    resultList.Add(ConvertItem(source, Nothing))
                Else
                    ' 追加対象外
                End If
            Next

            Return resultList

        End Function

        ''' <summary>
        ''' 新短縮アドレス帳 データコレクションから旧短縮アドレス帳データコレクションを作成 
        ''' </summary>
        ''' <param name="sourceList">新短縮アドレス帳データコレクション</param>
        ''' <param name="destList">外側で作成した短縮アドレス帳データコレクション旧</param>
        ''' <returns>短縮アドレス帳データコレクション</returns>
        ''' <remarks>
        ''' </remarks>
        Public Shared Function MoveCollection(ByVal sourceList As DataObjectV34.Device.Address.CAbbrCollection, _
                                              ByRef destList As DataObjectV322.Device.Address.CAbbrCollection, _
                                              ByVal intStartIndex As Integer) As Integer

            Dim i As Integer, intSetCount As Integer

            ' Holds the destList indexes that may be overwritten, in ascending order. It stays
            ' Nothing when no slot qualifies.
            Dim IFlag As Integer() = Nothing

            intSetCount = 0
            Dim intContentNo As Integer = 0

            With destList
                ' The test is Count - 1 or below. When intStartIndex is beyond the last index,
                ' nothing is written and 0 is returned.
                If intStartIndex <= .Count - 1 Then
                    ' Only slots from intStartIndex to the end are considered, so earlier slots
                    ' are never touched.
                    For i = intStartIndex To .Count - 1
                        Select Case .Item(i).EditFlag
                            Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Insert, DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Update
                                ' The array grows by one element for each match. For example, with
                                ' intStartIndex 2 and Insert/Update flags at items 2 and 4, IFlag
                                ' becomes {2, 4} and intSetCount becomes 2.
                                ReDim Preserve IFlag(intSetCount)
                                IFlag(intSetCount) = i
                                intSetCount += 1
                            Case Else
                        End Select
                    Next
                    ' When no slot qualifies, sourceList is not read at all and 0 is returned.
                    If intSetCount > 0 Then
                        For Each source As DataObjectV34.Device.Address.CAbbr In sourceList
                            Select Case source.EditFlag
                                ' A source entry with any other EditFlag value is skipped and does
                                ' not use up a slot.
                                Case DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Insert, DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Update, DataObjectV34.Device.Common.CEnumDefine.EEditFlag.NoSet
                                    If IsEnableSendMode(source) Then       'OK       追加対象・変換対象
                                        ' The limit is checked only after a source entry passes
                                        ' both filters. With 2 slots and 3 eligible sources, the
                                        ' first two are written into items 2 and 4, and the third
                                        ' ends the loop.
                                        If intContentNo >= intSetCount Then Exit For
                                        ' The slot item is never Nothing, so ConvertItem writes
                                        ' onto that existing object. The slot's own EditFlag is
                                        ' replaced with the mapped flag of the source entry.
                                        ConvertItem(source, .Item(IFlag(intContentNo)))
                                        intContentNo += 1
                                    End If
                            End Select
                        Next
                    End If
                End If
            End With
            ' The number of slots actually written. This is never more than intSetCount and is 0
            ' when nothing matched.
            Return intContentNo
        End Function

        ''' <summary>
        ''' 旧モデルに含まれない送信元なら True 
        ''' </summary>
        ''' <param name="source">CAbbr</param>
        ''' <returns>"True:旧モデルに含まれない" "False:旧モデルに含まれる"</returns>
        ''' <remarks></remarks>
        Private Shared Function IsEnableSendMode(ByVal source As DataObjectV34.Device.Address.CAbbr) As Boolean

            ' Only the three WCS modes fall through to Return False. Every other listed mode
            ' returns True.
            Select Case source.WhatIsMySendMode
                Case DataObjectV34.Device.Common.CEnumDefine.SendModeType.EmailWCS, DataObjectV34.Device.Common.CEnumDefine.SendModeType.FtpWCS, DataObjectV34.Device.Common.CEnumDefine.SendModeType.SmbWCS
                    '  get Model による WCS モード
                    '  V34 モデルにおいては WCS モードを設計していないため考慮不要

                Case DataObjectV34.Device.Common.CEnumDefine.SendModeType.EmailMetro, DataObjectV34.Device.Common.CEnumDefine.SendModeType.IFaxMetro, DataObjectV34.Device.Common.CEnumDefine.SendModeType.FtpMetro, DataObjectV34.Device.Common.CEnumDefine.SendModeType.SmbMetro
                    '  V34 には無い項目　V34 に無い項目は判定用モードが設計されていない
                    Return True

                Case DataObjectV34.Device.Common.CEnumDefine.SendModeType.FaxUNKNOWN
                    '  V34 において不明なモードも取り込み対象とする
                    Return True

                ' Any send mode not named above is also kept for conversion.
                Case Else
                    Return True
            End Select
            ' Reached only from the WCS case, because that case has no Return of its own.
            Return False
        End Function


        ''' <summary>
        ''' 新短縮アドレス帳品名から旧短縮アドレス帳品名をコピー
        ''' </summary>
        ''' <param name="source">CAbbr</param>
        ''' <param name="dest">CAbbr</param>
        ''' <returns>CAbbr</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DataObjectV34.Device.Address.CAbbr, _
                                           ByRef dest As DataObjectV322.Device.Address.CAbbr) As DataObjectV322.Device.Address.CAbbr

            ' Because dest is ByRef, a caller variable that held Nothing also receives the new
            ' object. CreateCollection passes the literal Nothing, so there only the return value
            ' carries it.
            If dest Is Nothing Then
                dest = New DataObjectV322.Device.Address.CAbbr
            End If
            ' Nested settings are written into dest's existing sub-objects rather than replaced. A
            ' sub-object that is Nothing on dest would therefore raise a NullReferenceException.
            ' ReferLicence is the only one swapped for a new instance.
            With dest
                .AbbrNo = source.AbbrNo
                .Name = source.Name
                .SearchKey = source.SearchKey
                .IsWellUse = source.IsWellUse

                .EnableCommunicationSetting = source.EnableCommunicationSetting

                ' 200806拡張 2008/08/01
                .ReferLicence = New DataObjectV322.Device.Address.Parameter.CReferLicence
                .ReferLicence.UseReferLicence = "Level"                 '  410 V40 モデルの場合常に Lebel として扱う
                .ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
                .ReferLicence.ReferGroupNo = "0"                  '  410 V40 モデルの場合アクセス権限 グループリストを常にブランクとする


                ' The send settings are copied member by member under the same names. The V34
                ' values are taken as they are, with no checking or conversion.
                With .SendConfiguration
                    .SendGroup = source.SendConfiguration.SendGroup

                    ' 200809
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

                        .SmimeSetting.AddressNo = source.SendConfiguration.AddressInfo.SmimeSetting.AddressNo
                        .SmimeSetting.AddressType = source.SendConfiguration.AddressInfo.SmimeSetting.AddressType
                        .SmimeSetting.CertSize = source.SendConfiguration.AddressInfo.SmimeSetting.CertSize
                        .SmimeSetting.CertData = source.SendConfiguration.AddressInfo.SmimeSetting.CertData

                    End With
                End With

                ' Not Found in V2
                With .FaxConfiguration
                    ' The fax settings are also assigned onto dest's existing objects. Only the
                    ' resolution flags below change type.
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
                                ' The V34 resolution values are strings and the V322 ones are
                                ' Booleans, so each one goes through ChengeBoolean. For example,
                                ' "" becomes False and "1" becomes True.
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

                ' EditFlag is set last, mapped from the V34 enum to the V322 enum by
                ' KM.GetEditFlag.
                .EditFlag = KM.GetEditFlag(source.EditFlag)

            End With

            ' This is the same object that dest refers to, whether it was passed in or created
            ' above.
            Return dest

        End Function


        ''' <summary>
        ''' Both "" and Nothing return False, because VB string comparison treats Nothing as equal
        ''' to "". Any other value goes to CBool: "True" and "False" in any case, "0" gives False,
        ''' and other numbers give True. Any other text throws InvalidCastException.
        ''' </summary>
        Private Shared Function ChengeBoolean(ByVal strParam As String) As Boolean
            If strParam = "" Then
                Return False
            End If

            Return CBool(strParam)
        End Function


        ''' <summary>
        ''' 新短縮アドレス帳 データコレクションから旧短縮アドレス帳データコレクションを作成 
        ''' </summary>
        ''' <param name="sourceList">新短縮アドレス帳データコレクション</param>
        ''' <returns>短縮アドレス帳データコレクション</returns>
        ''' <remarks></remarks>
        Public Shared Function Convert(ByVal sourceList As DataObjectV34.Device.Address.CAbbrCollection) As DataObjectV322.Device.Address.CAbbrCollection

            ' Unlike CreateCollection, this applies no IsEnableSendMode filter, so WCS-mode
            ' entries are converted too.
            Dim resultList As New DataObjectV322.Device.Address.CAbbrCollection

            For Each source As DataObjectV34.Device.Address.CAbbr In sourceList
                ' Overload resolution picks the single-item Convert for each entry.
                resultList.Add(Convert(source))
            Next

            Return resultList

        End Function

        ''' <summary>
        ''' 新短縮アドレス帳品データから旧短縮アドレス帳品データに変換
        ''' </summary>
        ''' <param name="source">CAbbr</param>
        ''' <returns>CAbbr</returns>
        ''' <remarks></remarks>
        Public Shared Function Convert(ByVal source As DataObjectV34.Device.Address.CAbbr) As DataObjectV322.Device.Address.CAbbr
            Dim dest As New DataObjectV322.Device.Address.CAbbr
            ' Defaults are applied before the transfer, so any property the transfer does not
            ' assign keeps its SetDefault value.
            dest.SetDefault(True)

            CTransferByReflection.Transfer(source, CObj(dest))
            ' Assigned after the transfer, so the mapped flag overrides any EditFlag value the
            ' transfer may have set.
            dest.EditFlag = KM.GetEditFlag(source.EditFlag)
            Return dest

        End Function

    End Class


End Namespace
