' Converts V3.1 address-book entries (CAbbr) into V4.0.1 entries, one field at a time.
' CreateCollection builds a fresh V4.0.1 collection. MoveCollection instead writes converted data
' into existing destination entries flagged Add or Overwrite, starting at a given index. Both keep
' only source entries that IsEnableSendMode accepts, so entries whose send mode is NONE_MODE,
' FACSIMILE or SERVER_FAX never reach the output. Both hand the per-entry copy to ConvertItem,
' which fills a supplied destination object, or creates one when given Nothing, and returns it.
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device
Imports DRADEVIO.bt.psa.v3.DataObjectV31.Device
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V31toV401.Common

Namespace V31toV401.Address

    ''' <summary>
    ''' V3.1アドレス帳 → V4.0.1アドレス帳 に変換するクラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CAbbr

        ''' <summary>
        ''' コレクションのクリエイト
        ''' </summary>
        ''' <param name="sourceList">変換元情報(V3.1) </param>
        ''' <returns>CAbbrCollection 変換後情報(V4.0.1)</returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV31.Device.Address.CAbbrCollection) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbrCollection

            ' The result is always a new collection. An empty source, or one where
            ' IsEnableSendMode rejects every entry, yields an empty collection rather than
            ' Nothing.
            Dim destList As New DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbrCollection

            '------------------------------------------------------------------------

            For Each obj As DRADEVIO.bt.psa.v3.DataObjectV31.Device.Address.CAbbr In sourceList '変換元コレクションから１データオブジェクト単位に取得します

                ' 送信モードアリのデータのみ変換対象にする
                If IsEnableSendMode(obj) Then
                    ' Passing Nothing makes ConvertItem create a new V4.0.1 entry, so each
                    ' accepted source entry adds exactly one item and source order is kept. For
                    ' example, source entries A (FACSIMILE), B and C (both accepted modes) give a
                    ' two-item collection holding B, then C.
                    destList.Add(ConvertItem(obj, Nothing))
                End If

            Next

            '------------------------------------------------------------------------
            Return destList
            '------------------------------------------------------------------------

        End Function

        ''' <summary>
        ''' コレクションの移送関数
        ''' </summary>
        ''' <param name="sourceList">変換元情報(V3.1)</param>
        ''' <param name="destList">変換先(V4.0.1)</param>
        ''' <param name="intStartIndex">移送開始インデックス</param>
        ''' <returns>Integer 移送終了位置</returns>
        ''' <remarks></remarks>
        Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV31.Device.Address.CAbbrCollection, ByRef destList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbrCollection, ByVal intStartIndex As Integer) As Integer

            '------------------------------------------------------------------------
            '局所変数を定義します

            Dim intCount As Integer
            ' Serves as the position in aryRef for the next write and, at the end, as the number
            ' of source entries converted. It starts at 0 by the language default for Integer.
            Dim intEvalIdx As Integer
            ' Holds the destList indices of entries whose EditFlag is Add or Overwrite, in
            ' ascending order. It stays Nothing when none qualify, which the intCount check guards
            ' against.
            Dim aryRef As Integer() = Nothing
            Dim ret As Integer

            intCount = 0
            '------------------------------------------------------------------------

            With destList

                ' The move runs only when intStartIndex is not past the last index of destList.
                ' Otherwise no entry is touched and 0 is returned.
                If intStartIndex <= (.Count - 1) Then

                    ' Entries before intStartIndex are never targets. Example: a destList of 5
                    ' whose indices 1 to 4 carry Add, some other flag, Overwrite and Add, with
                    ' intStartIndex 1, gives aryRef = {1, 3, 4} and intCount = 3.
                    For intIdx As Integer = intStartIndex To (.Count - 1)

                        ' Targets are chosen by the V4.0.1 EditFlag already on the destination
                        ' entries, so only entries marked Add or Overwrite receive converted data.
                        Select Case .Item(intIdx).EditFlag
                            Case DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Add, DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Overwrite

                                ' ReDim Preserve grows the array by one slot per match and keeps
                                ' the indices collected so far.
                                ReDim Preserve aryRef(intCount)
                                aryRef(intCount) = intIdx
                                intCount += 1

                            Case Else
                                'なにもしない
                        End Select
                    Next

                    ' With no Add or Overwrite targets, the source list is not read at all and the
                    ' method returns 0.
                    If intCount > 0 Then

                        ' Source entries are paired with the slots strictly in order. The first
                        ' qualifying source entry fills aryRef(0), the next fills aryRef(1), and
                        ' so on. Qualifying source entries beyond the slots are not written.
                        For Each obj As DRADEVIO.bt.psa.v3.DataObjectV31.Device.Address.CAbbr In sourceList
                            ' Each source entry is filtered twice, first by its own V3.1 EditFlag
                            ' and then by send mode. Only an entry that passes both uses up a
                            ' target slot.
                            Select Case obj.EditFlag
                                ' Accepts any flag in the enum range Clean through Nothing, plus
                                ' DeleteAll. Any other flag is skipped without using a slot.
                                Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Clean To DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Nothing, DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.DeleteAll

                                    ' 送信モードアリのデータのみ変換対象にする
                                    If IsEnableSendMode(obj) Then
                                        '------------------------------------------------------------------------
                                        'データを変換します

                                        If intEvalIdx >= intCount Then Exit For
                                        ' The existing destination entry at the next collected
                                        ' index is handed to ConvertItem, so ConvertItem fills
                                        ' that entry in place instead of adding a new one.
                                        ' Continuing the example above with four qualifying source
                                        ' entries, the first three go to indices 1, 3 and 4, and
                                        ' the fourth reaches the Exit For.
                                        ConvertItem(obj, .Item(aryRef(intEvalIdx)))

                                        '移送時の参照インデックスをインクリメントします
                                        intEvalIdx += 1

                                    End If


                                    '------------------------------------------------------------------------

                            End Select
                        Next

                    End If
                End If

            End With

            '------------------------------------------------------------------------
            '戻り値を返します
            ret = intEvalIdx
            ' The result counts converted entries rather than naming a destList position. With
            ' three slots and only two qualifying source entries it is 2, and it is 0 when
            ' intStartIndex lies beyond the last index.
            Return ret


        End Function

        ''' <summary>
        ''' 送信モードが変換対象かどうかの判定
        ''' </summary>
        ''' <param name="source">変換元取得情報(V3.1)</param>
        ''' <returns>Boolean 変換対象ならTrue</returns>
        ''' <remarks></remarks>
        Private Shared Function IsEnableSendMode(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.Address.CAbbr) As Boolean
            ' Decides by the send mode the V3.1 entry reports for itself. NONE_MODE, FACSIMILE and
            ' SERVER_FAX are excluded, and every other value of the enum is accepted.
            Select Case source.WhatIsMySendMode()
                Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.SendModeType.NONE_MODE, _
                     DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.SendModeType.FACSIMILE, _
                     DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.SendModeType.SERVER_FAX
                    Return False
                Case Else
                    Return True
            End Select
        End Function


        ''' <summary>
        ''' 値の変換
        ''' </summary>
        ''' <param name="source">変換元取得情報(V3.1)</param>
        ''' <param name="dest">変換先情報(V4.0.1)</param>
        ''' <returns>DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbr 変換後情報(V4.0.1)</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.Address.CAbbr, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbr) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbr

            '------------------------------------------------------------------------
            '局所変数を定義します
            Dim dest20 As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbr
            '------------------------------------------------------------------------

            If dest Is Nothing Then
                ' Created only when the caller passes Nothing. Because dest is ByRef, the caller's
                ' variable then refers to the new object, which is also the return value.
                dest = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbr
            End If
            ' Everything below writes into this object, and the same reference is returned at the
            ' end, so a caller may use either the ByRef argument or the return value.
            With dest


                ' Nested objects such as SendConfiguration, FaxConfiguration and their members are
                ' written through directly and never created here. They must therefore already
                ' exist on dest, and the matching members must exist on source.
                .AbbrNo = source.AbbrNo
                .Name = source.Name
                .SearchKey = source.SearchKey
                .IsWellUse = source.IsWellUse
                .EnableCommunicationSetting = source.EnableCommunicationSetting


                '================================================ReferLicence
                .ReferLicence = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.Parameter.CReferLicence
                ' ReferLicence is always replaced by a fresh object, which discards whatever dest
                ' held. UseReferLicence and ReferGroupNo get the fixed strings "Level" and "0"
                ' whatever the source says, and only the possible level comes from the V3.1 data.
                .ReferLicence.UseReferLicence = "Level"
                .ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
                .ReferLicence.ReferGroupNo = "0"


                '================================================SendConfiguration
                With .SendConfiguration

                    .SendGroup = source.SendConfiguration.SendGroup
                    '---------------------------------------------------------------------
                    With .NotificationMode
                        .IsNotification = source.SendConfiguration.NotificationMode.IsNotification

                        With .EmailMode
                            .ToInfo = source.SendConfiguration.NotificationMode.EmailMode.ToInfo

                        End With
                    End With

                    '--------------------------------------------------------------------
                    With .EmailInfo
                        .SubjectNo = source.SendConfiguration.EmailInfo.SubjectNo
                        .ContentsNo = source.SendConfiguration.EmailInfo.ContentsNo
                    End With
                    .TargetAddressType = source.SendConfiguration.TargetAddressType
                    '--------------------------------------------------------------------
                    With .AddressInfo
                        ' SendMode is copied, and so are the address details for every mode below,
                        ' not only the mode SendMode selects, so the V4.0.1 entry carries all of
                        ' them.
                        .SendMode = source.SendConfiguration.AddressInfo.SendMode


                        '' Emailモード
                        With .EmailMode
                            .ToInfo = source.SendConfiguration.AddressInfo.EmailMode.ToInfo
                        End With


                        '' ftpモード
                        With .FtpServerMode
                            ' FTP user, password, folder, address, port and connection flags are
                            ' copied unchanged.
                            .User = source.SendConfiguration.AddressInfo.FtpServerMode.User
                            .Password = source.SendConfiguration.AddressInfo.FtpServerMode.Password
                            .Folder = source.SendConfiguration.AddressInfo.FtpServerMode.Folder
                            .Address = source.SendConfiguration.AddressInfo.FtpServerMode.Address
                            .PortNo = source.SendConfiguration.AddressInfo.FtpServerMode.PortNo
                            .IsProxy = source.SendConfiguration.AddressInfo.FtpServerMode.IsProxy
                            .IsAnonymous = source.SendConfiguration.AddressInfo.FtpServerMode.IsAnonymous
                            .IsPassive = source.SendConfiguration.AddressInfo.FtpServerMode.IsPassive
                        End With


                        '' smbモード
                        With .SmbMode
                            .Host = source.SendConfiguration.AddressInfo.SmbMode.Host
                            .User = source.SendConfiguration.AddressInfo.SmbMode.User
                            .Password = source.SendConfiguration.AddressInfo.SmbMode.Password
                            .Folder = source.SendConfiguration.AddressInfo.SmbMode.Folder
                        End With


                        '' BOXモード
                        With .BoxMode
                            .Name = source.SendConfiguration.AddressInfo.BoxMode.Name
                            .BoxID = source.SendConfiguration.AddressInfo.BoxMode.BoxID
                        End With


                        '' Faxモード
                        With .FaxMode
                            .PhoneNumber = source.SendConfiguration.AddressInfo.FaxMode.PhoneNumber
                        End With

                        '' IFaxモード
                        With .IfaxMode
                            .ToInfo = source.SendConfiguration.AddressInfo.IfaxMode.ToInfo
                        End With

                        '' SipFaxモード
                        With .SipFaxMode
                            .PhoneNumber = source.SendConfiguration.AddressInfo.SipFaxMode.PhoneNumber
                        End With

                        '' Ip-Addressモード
                        With .IPAddressFaxMode
                            .Host = source.SendConfiguration.AddressInfo.IPAddressFaxMode.Host
                            .PortNo = source.SendConfiguration.AddressInfo.IPAddressFaxMode.PortNo
                        End With


                        ' These AbbrNo and GroupAbbrNo values belong to AddressInfo and are
                        ' separate from the entry's own AbbrNo set at the top.
                        .AbbrNo = source.SendConfiguration.AddressInfo.AbbrNo
                        .GroupAbbrNo = source.SendConfiguration.AddressInfo.GroupAbbrNo

                        ' S/MIME settings are copied member by member into dest's existing
                        ' SmimeSetting object, while SmimeData is assigned as a whole.
                        .SmimeSetting.AddressNo = source.SendConfiguration.AddressInfo.SmimeSetting.AddressNo
                        .SmimeSetting.AddressType = source.SendConfiguration.AddressInfo.SmimeSetting.AddressType
                        .SmimeSetting.CertSize = source.SendConfiguration.AddressInfo.SmimeSetting.CertSize
                        .SmimeSetting.CertData = source.SendConfiguration.AddressInfo.SmimeSetting.CertData

                        .SmimeData = source.SendConfiguration.AddressInfo.SmimeData
                    End With


                End With

                '================================================FaxConfiguration
                With .FaxConfiguration

                    '' NetworkFaxモード
                    .NetworkFaxMode.Model = source.FaxConfiguration.NetworkFaxMode.Model


                    '' CommonSetFaxモード
                    With .FaxCommonMode
                        .FaxCapability = source.FaxConfiguration.FaxCommonMode.FaxCapability

                        '' 共通部 ファクス専用設定情報
                        With .CommLine
                            .IsAutoInfo = source.FaxConfiguration.FaxCommonMode.CommLine.IsAutoInfo
                            .Line = source.FaxConfiguration.FaxCommonMode.CommLine.Line
                        End With
                        .IsOverseas = source.FaxConfiguration.FaxCommonMode.IsOverseas  '' ファクシミリ
                        .IsEcmOFF = source.FaxConfiguration.FaxCommonMode.IsEcmOFF  '' ファクシミリ
                        .IsV34ModemOFF = source.FaxConfiguration.FaxCommonMode.IsV34ModemOFF

                        '' 式性
                        With .InOutSide
                            .Enable = source.FaxConfiguration.FaxCommonMode.InOutSide.Enable
                            .Side = source.FaxConfiguration.FaxCommonMode.InOutSide.Side
                        End With
                        .NumberOfOriginal = source.FaxConfiguration.FaxCommonMode.NumberOfOriginal

                        '' 読取調整
                        .IsCheck = source.FaxConfiguration.FaxCommonMode.IsCheck


                    End With



                    '' 送信モード
                    With .FaxSendMode
                        .IsQuickSend = source.FaxConfiguration.FaxSendMode.IsQuickSend
                        .IsPasswordSend = source.FaxConfiguration.FaxSendMode.IsPasswordSend

                        .IsPollingSend = source.FaxConfiguration.FaxSendMode.IsPollingSend
                        .IsFCode = source.FaxConfiguration.FaxSendMode.IsFCode
                        .IdSend = source.FaxConfiguration.FaxSendMode.IdSend
                        With .Timer
                            .IsEnable = source.FaxConfiguration.FaxSendMode.Timer.IsEnable

                            '' タイマー送信設定
                            With .TimeAccessValue
                                ' The timer time is copied as separate Hour and Minute values with
                                ' no range check or conversion, so any source value passes through
                                ' unchanged.
                                .Hour = source.FaxConfiguration.FaxSendMode.Timer.TimeAccessValue.Hour
                                .Minute = source.FaxConfiguration.FaxSendMode.Timer.TimeAccessValue.Minute
                            End With

                        End With
                        .TxSUB = source.FaxConfiguration.FaxSendMode.TxSUB  '' F/NET
                        .TxPWD = source.FaxConfiguration.FaxSendMode.TxPWD  '' F/NET

                    End With

                    With .IfaxMode
                        '' インターネットファクス（アドレス帳リスト）
                        '' キャパビリティ情報
                        With .Capability
                            ' The capability flag and the five resolution flags go through
                            ' CCommon.ChengeBoolean before assignment, whereas the paper-width and
                            ' compression flags below are copied as is. The source members here
                            ' lack the Is prefix that their V4.0.1 counterparts carry.
                            .IsIfaxCapability = CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.IfaxCapability)

                            '' 解像度
                            With .ResolutionCapability
                                .IsResol200_100 = CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_100)
                                .IsResol200_200 = CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_200)
                                .IsResol300_300 = CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol300_300)
                                .IsResol400_400 = CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol400_400)
                                .IsResol600_600 = CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol600_600)
                            End With

                            '' 原稿種類
                            With .PaperCapability
                                .IsFaxOriginalWidth1 = source.FaxConfiguration.IfaxMode.Capability.PaperCapability.IsFaxOriginalWidth1 'Faxモード用 用紙最大幅
                                .IsFaxOriginalWidth2 = source.FaxConfiguration.IfaxMode.Capability.PaperCapability.IsFaxOriginalWidth2 'Faxモード用 用紙最大幅
                                .IsFaxOriginalWidth3 = source.FaxConfiguration.IfaxMode.Capability.PaperCapability.IsFaxOriginalWidth3 'Faxモード用 用紙最大幅
                            End With

                            '' 圧縮方式
                            With .Compression
                                ' The four compression flags are copied one to one with no
                                ' conversion, unlike the resolution flags above.
                                .IsMh = source.FaxConfiguration.IfaxMode.Capability.Compression.IsMh
                                .IsMr = source.FaxConfiguration.IfaxMode.Capability.Compression.IsMr
                                .IsMmr = source.FaxConfiguration.IfaxMode.Capability.Compression.IsMmr
                                .IsJbig = source.FaxConfiguration.IfaxMode.Capability.Compression.IsJbig
                            End With

                        End With

                    End With
                End With

                '================================================EditFlag
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)

                '------------------------------------------------------------------------
                '戻り値に適正なデータオブジェクトの参照をセットします
                dest20 = dest
                '------------------------------------------------------------------------

            End With

            '------------------------------------------------------------------------
            '戻り値を返します
            Return dest20
            '------------------------------------------------------------------------
        End Function

    End Class

End Namespace
