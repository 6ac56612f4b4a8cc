' Converts V31 address-book abbreviation entries into their V40 form and skips entries whose send
' mode is FCode, SipRegistration or None. CreateCollection builds a fresh V40 collection from
' every eligible source entry. MoveCollection instead writes eligible source entries, in order,
' into existing V40 entries that are flagged Edit or Add. Both use IsEnableSendMode to filter and
' ConvertItem to copy the fields. ConvertItem fills a supplied V40 entry, or creates one when it
' is given Nothing.
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device
Imports DRADEVIO.bt.psa.v3.DataObjectV31.Device

Namespace V31toV40.Address
    ''' <summary>
    ''' Abbrオブジェクトの變換クラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CAbbr


#Region " public method convert"

        ''' <summary>
        ''' 新しいコレクションをクリエイトするという位置づけ
        ''' </summary>
        ''' <param name="sourceList">元のコレクションオブジェクト</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection(ByVal sourceList As DataObjectV31.Device.Address.CAbbrCollection) As DataObjectV40.Device.Address.CAbbrCollection

            ' The result is always a new collection, and sourceList is only read. An empty
            ' sourceList yields an empty collection. The source EditFlag is not checked here,
            ' unlike in MoveCollection.
            Dim newList As New DataObjectV40.Device.Address.CAbbrCollection

            For Each newAbbr As DataObjectV31.Device.Address.CAbbr In sourceList
                ' Passing Nothing as dest makes ConvertItem create a new V40 entry, so each added
                ' item is a fresh object, added in the same order as the source.
                If IsEnableSendMode(newAbbr) Then
                    '有效な送信機能のみ返す
                    newList.Add(ConvertItem(newAbbr, Nothing))

                End If
            Next

            Return newList

        End Function

        ''' <summary>
        ''' コレクション中の要素を次のバージョンのコレクションオブジェクトへ移傷する
        ''' </summary>
        ''' <param name="sourceList">取得するコレクションデータ</param>
        ''' <param name="destList">設定されるコレクションオブジェクト</param>
        ''' <param name="intStartIndex">コレクションの開始インデックス番号</param>
        ''' <returns>処理件数</returns>
        ''' <remarks></remarks>
        Public Shared Function MoveCollection(ByVal sourceList As DataObjectV31.Device.Address.CAbbrCollection, ByRef destList As DataObjectV40.Device.Address.CAbbrCollection, ByVal intStartIndex As Integer) As Integer

            Dim idx As Integer
            Dim posCount As Integer
            ' pos holds the destList indexes that may be overwritten, in ascending order. It grows
            ' by one slot per match through ReDim Preserve, so posCount always equals its length.
            Dim pos() As Integer = Nothing
            posCount = 0
            ' insertAt counts the source entries written so far and is also the return value.
            Dim insertAt As Integer = 0

            ' Nothing is moved and 0 is returned unless intStartIndex is at or below the last index
            ' of destList. For a list of 5, a start index of 5 or higher does nothing.
            If intStartIndex <= destList.Count - 1 Then

                ' Only destination entries flagged Edit or Add become target slots, and entries
                ' with any other flag keep their contents. For example, with six entries and start
                ' index 2, where indexes 2 to 5 are flagged None, Edit, Add, None, pos becomes {3,
                ' 4}.
                For idx = intStartIndex To destList.Count - 1

                    Select Case destList(idx).EditFlag
                        Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Edit, _
                        DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Add

                            ReDim Preserve pos(posCount)
                            pos(posCount) = idx
                            posCount = posCount + 1

                    End Select
                Next

                ' When no slot qualifies, the source list is never walked and 0 is returned.
                If posCount > 0 Then

                    For Each objV20Abbr As DataObjectV31.Device.Address.CAbbr In sourceList
                        Select Case objV20Abbr.EditFlag

                            ' A source entry takes a slot only if it passes both this EditFlag
                            ' test and the send mode test. Entries that fail either test are
                            ' skipped without using a slot.
                            Case DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Add, _
                                 DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Edit, _
                                 DataObjectV31.Device.Common.CEnumDefine.EEditFlag.None

                                '有効な送信機能のみ返す
                                If IsEnableSendMode(objV20Abbr) Then

                                    ' The k-th qualifying source entry fills slot pos(k). Qualifying
                                    ' entries beyond the slots are not written.
                                    If insertAt >= posCount Then Exit For
                                    ' dest is not Nothing here, so ConvertItem overwrites the
                                    ' existing V40 object at that slot instead of creating one.
                                    ' Continuing the example, three qualifying source entries fill
                                    ' indexes 3 and 4, the third is not written, and 2 is
                                    ' returned.
                                    ConvertItem(objV20Abbr, destList(pos(insertAt)))
                                    insertAt = insertAt + 1

                                End If

                        End Select
                    Next

                End If

            End If

            ' The count can be smaller than posCount when fewer source entries qualify than there
            ' are slots, and the unfilled slots keep their old data.
            Return insertAt

        End Function

#End Region

#Region " private method "

        ''' <summary>
        ''' 有効な送信機能かどうか確認する
        ''' </summary>
        ''' <param name="source">確認するAbbrオブジェクト</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Shared Function IsEnableSendMode(ByVal source As DataObjectV31.Device.Address.CAbbr) As Boolean

            ' Entries whose send mode is FCode, SipRegistration or None are rejected. Any other
            ' value, including modes not listed here, is accepted.
            Select Case source.WhatIsMySendMode()
                Case DataObjectV31.Device.Common.CEnumDefine.SendModeType.FCode, _
                DataObjectV31.Device.Common.CEnumDefine.SendModeType.SipRegistration, _
                DataObjectV31.Device.Common.CEnumDefine.SendModeType.None

                    Return False
            End Select

            Return True

        End Function

        ''' <summary>
        ''' 各フィールドへデータを格納する
        ''' </summary>
        ''' <param name="source">ソースとなる要素</param>
        ''' <param name="dest">格納先となる要素</param>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DataObjectV31.Device.Address.CAbbr, ByRef dest As DataObjectV40.Device.Address.CAbbr) As DataObjectV40.Device.Address.CAbbr
            ' With a supplied dest, that same object is filled and returned, so the caller's
            ' reference and the return value point to one entry.
            If dest Is Nothing Then
                dest = New DataObjectV40.Device.Address.CAbbr
            End If

            With dest

                .AbbrNo = source.AbbrNo
                .Name = source.Name
                .SearchKey = source.SearchKey
                .IsWellUse = source.IsWellUse
                .EnableCommunicationSetting = source.EnableCommunicationSetting

                '参照ライセンスの設定
                .ReferLicence = New DataObjectV40.Device.Address.Parameter.CReferLicence
                ' ReferLicence is replaced by a new object just above, so any licence values
                ' already on dest are discarded. The use mode is fixed to Level, and only the
                ' refer level comes from the source.
                .ReferLicence.UseReferLicence = "Level"
                .ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
                .ReferLicence.ReferGroupNo = "0" 'GroupNo 不明値

                'SendConfiguration/////////////////////////////////////////////////////////////////////
                With .SendConfiguration

                    ' Unlike ReferLicence, SendConfiguration and its nested objects are written in
                    ' place and never created here, so dest must already hold them.
                    .SendGroup = source.SendConfiguration.SendGroup

                    'NotificationMode
                    '通知環境の変更を行うので直接代入を行う
                    With .NotificationMode
                        .IsNotification = source.SendConfiguration.NotificationMode.IsNotification
                        With .EmailMode
                            .ToInfo = source.SendConfiguration.NotificationMode.EmailMode.ToInfo
                        End With
                    End With

                    'EmailInfo
                    With .EmailInfo
                        .SubjectNo = source.SendConfiguration.EmailInfo.SubjectNo
                        .ContentsNo = source.SendConfiguration.EmailInfo.ContentsNo
                    End With

                    .TargetAddressType = source.SendConfiguration.TargetAddressType

                    With .AddressInfo
                        ' The settings of every address mode are copied whichever SendMode is
                        ' active, so inactive modes also carry their V31 values across.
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

                'FaxConfiguration /////////////////////////////////////////////////////////////////////
                With .FaxConfiguration

                    ' Fax settings are copied field by field into the V40 FaxConfiguration objects
                    ' that dest already holds, the same way as SendConfiguration.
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
                            ' The V31 iFax capability and resolution values go through
                            ' Common.CCommon.ChengeBoolean to fill the V40 Is flags. The paper
                            ' width and compression flags below are assigned directly.
                            .IsIfaxCapability = Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.IfaxCapability)
                            With .ResolutionCapability
                                .IsResol200_100 = Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_100)
                                .IsResol200_200 = Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_200)
                                .IsResol300_300 = Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol300_300)
                                .IsResol400_400 = Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol400_400)
                                .IsResol600_600 = Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol600_600)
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

                ' The V31 edit flag is mapped through Common.CCommon.GetEditFlag into the V40 flag
                ' type instead of being assigned directly.
                .EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)

            End With

            Return dest

        End Function

#End Region

    End Class

End Namespace
