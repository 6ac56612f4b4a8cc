' Converts address-book abbreviated-dial entries from the V31 data objects into their V32
' counterparts. CreateCollection builds a fresh V32 collection, while MoveCollection writes V31
' entries into existing V32 entries that are flagged for addition or change. Both drop entries
' whose send mode IsEnableSendMode rejects, and both leave the field-by-field copy to ConvertItem.
' ConvertItem either fills a supplied V32 object in place or creates one when given Nothing, and
' it maps the edit flag through CCommon.GetEditFlag so the result carries a V32 flag.
Namespace V31toV32.Address

    Public Class CAbbr

        ''' <summary>
        ''' Builds a new V32 collection in source order, with one entry for each V31 entry that
        ''' passes IsEnableSendMode. An empty source, or one whose entries all use the excluded
        ''' composite send modes, yields an empty collection rather than Nothing.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV31.Device.Address.CAbbrCollection) _
            As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbrCollection

            Dim list As New DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbrCollection
            For Each obj As DRADEVIO.bt.psa.v3.DataObjectV31.Device.Address.CAbbr In sourceList
                If IsEnableSendMode(obj) Then
                    ' Passing Nothing makes ConvertItem allocate a new V32 object for each entry.
                    list.Add(ConvertItem(obj, Nothing))
                End If
            Next

            Return list
        End Function

        ''' <summary>
        ''' Overwrites existing V32 entries in place and returns how many were written. It first
        ''' collects, from intStartIndex onward, the indexes of destination entries flagged Add or
        ''' Change. It then walks the source and fills those slots in order with eligible source
        ''' entries, skipping further entries once every slot is used. Example: destList has 5
        ''' entries, intStartIndex is 2, and entries 2, 3 and 4 are flagged Add, Non and Change, so
        ''' the slots are {2, 4}. With three eligible source entries, the first two overwrite
        ''' entries 2 and 4, the third is ignored, and 2 is returned.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV31.Device.Address.CAbbrCollection, _
           ByRef destList As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbrCollection, _
           ByVal intStartIndex As Integer) As Integer

            Dim i As Integer
            ' cnt serves both as the position of the next free slot in aryDestEditIndex and as the
            ' return value.
            Dim cnt As Integer = 0

            ' Holds the destination indexes of the writable slots. It stays Nothing when none are
            ' found, which is why the second pass is guarded by intArrayIndex.
            Dim aryDestEditIndex() As Integer = Nothing
            Dim intArrayIndex As Integer = 0

            ' Nothing is touched and 0 is returned unless intStartIndex is below destList.Count.
            If intStartIndex < destList.Count Then
                For i = intStartIndex To destList.Count - 1
                    Select Case destList(i).EditFlag
                        Case DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.eEditAdd, _
                             DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.eEditChange
                            ' The array grows by one element for each matching entry, and ReDim
                            ' Preserve keeps the indexes already recorded; intArrayIndex ends as
                            ' the number of slots.
                            ReDim Preserve aryDestEditIndex(intArrayIndex)
                            aryDestEditIndex(intArrayIndex) = i
                            intArrayIndex += 1
                        ' Entries with any other edit flag are left untouched and are never
                        ' overwritten.
                        Case Else

                    End Select
                Next i

                ' With no writable slot, the source is not read at all and 0 is returned.
                If intArrayIndex > 0 Then

                    For Each objSource As DRADEVIO.bt.psa.v3.DataObjectV31.Device.Address.CAbbr In sourceList
                        Select Case objSource.EditFlag
                            ' Source entries flagged Add or Change match this empty case, so they
                            ' are not copied into any slot.
                            Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.eEditAdd, _
                                 DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.eEditChange
                            Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.eEditDelete, _
                                 DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.eEditNon, _
                                 DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.eEditReplace
                                ' The cnt bound keeps aryDestEditIndex from being read past its
                                ' last element when the source has more eligible entries than
                                ' there are slots.
                                If IsEnableSendMode(objSource) AndAlso cnt < intArrayIndex Then
                                    ' ConvertItem writes into the existing destination object. The
                                    ' slot keeps its object but receives all copied fields, a new
                                    ' ReferLicence and an EditFlag mapped from the source entry.
                                    ConvertItem(objSource, destList(aryDestEditIndex(cnt)))
                                    ' Because cnt advances only after a write, skipped source
                                    ' entries do not use up a slot.
                                    cnt += 1
                                End If
                        End Select
                    Next

                End If

            End If
            Return cnt
        End Function

        ''' <summary>
        ''' 最大20件に収まっている(送信先として使用できる)ことの判断
        ''' </summary>
        Private Shared Function IsEnableSendMode(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.Address.CAbbr) As Boolean
            ' Only the send mode decides the result. The three composite fax modes listed give
            ' False, and every other mode, including values not listed, gives True, so callers
            ' leave out entries in those three modes.
            Select Case source.WhatIsMySendMode
                Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.SendModeType.SuFaxCompositeMode, _
                     DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.SendModeType.SuFtpAndFaxCompoistMode, _
                     DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.SendModeType.SuSmbAndFaxCompoistMode
                    Return False
                Case Else

            End Select
            Return True
        End Function

        ''' <summary>
        ''' DataObjectV31 を DataObjectV32 に変換する
        ''' </summary>
        ''' <param name="source">変換サービス入力(DRADEVIO.bt.psa.v3.DataObjectV31.Device.Address.CAbbr)</param>
        ''' <param name="dest">変換サービス出力(DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbr)</param>
        ''' <returns>変換後オブジェクト</returns>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.Address.CAbbr, ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbr) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbr
            ' Because dest is ByRef, a freshly created object reaches the caller's variable as
            ' well as being returned.
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbr
            End If

            ' Fields are assigned onto whatever dest already holds, so members not copied below
            ' keep their existing values. The nested objects reached through SendConfiguration and
            ' FaxConfiguration are not created here, so their getters must already yield objects.
            With dest
                .AbbrNo = source.AbbrNo
                .Name = source.Name
                .SearchKey = source.SearchKey
                .IsWellUse = source.IsWellUse
                .EnableCommunicationSetting = source.EnableCommunicationSetting

                '参照権限
                .ReferLicence = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.Parameter.CReferLicence
                ' The reference licence is rebuilt rather than copied. Only ReferPossibleLevel
                ' comes from the source, while UseReferLicence and ReferGroupNo get the fixed
                ' strings shown, replacing whatever dest held before.
                .ReferLicence.UseReferLicence = "Level"
                .ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
                .ReferLicence.ReferGroupNo = "0"

                With .SendConfiguration
                    ' The destination's own send-configuration sub-objects are kept, and only
                    ' their members are assigned from the matching V31 members.
                    .SendGroup = source.SendConfiguration.SendGroup


                    'V20.20で追加　通知機能対応
                    With .NotificationMode
                        .IsNotification = source.SendConfiguration.NotificationMode.IsNotification
                        With .EmailMode
                            .ToInfo = source.SendConfiguration.NotificationMode.EmailMode.ToInfo
                        End With
                    End With

                    'V28　通知機能宛先情報
                    With .EmailInfo
                        .SubjectNo = source.SendConfiguration.EmailInfo.SubjectNo
                        .ContentsNo = source.SendConfiguration.EmailInfo.ContentsNo
                    End With

                    .TargetAddressType = source.SendConfiguration.TargetAddressType

                    With .AddressInfo
                        ' AddressInfo carries the settings for every send type side by side. All
                        ' of them are copied regardless of SendMode, so inactive modes keep their
                        ' values too.
                        .SendMode = source.SendConfiguration.AddressInfo.SendMode
                        'Emailの場合
                        With .EmailMode
                            .ToInfo = source.SendConfiguration.AddressInfo.EmailMode.ToInfo
                        End With
                        'FTP Serverモード
                        With .FtpServerMode
                            .User = source.SendConfiguration.AddressInfo.FtpServerMode.User
                            ' FTP and SMB passwords are transferred as they are, without
                            ' conversion.
                            .Password = source.SendConfiguration.AddressInfo.FtpServerMode.Password
                            .Folder = source.SendConfiguration.AddressInfo.FtpServerMode.Folder
                            .Address = source.SendConfiguration.AddressInfo.FtpServerMode.Address
                            .PortNo = source.SendConfiguration.AddressInfo.FtpServerMode.PortNo
                            .IsProxy = source.SendConfiguration.AddressInfo.FtpServerMode.IsProxy
                            .IsAnonymous = source.SendConfiguration.AddressInfo.FtpServerMode.IsAnonymous
                            .IsPassive = source.SendConfiguration.AddressInfo.FtpServerMode.IsPassive

                        End With
                        'SMB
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
                        'FAX
                        With .FaxMode
                            .PhoneNumber = source.SendConfiguration.AddressInfo.FaxMode.PhoneNumber
                        End With
                        'iFax
                        With .IfaxMode
                            .ToInfo = source.SendConfiguration.AddressInfo.IfaxMode.ToInfo
                        End With
                        'V17.0 Add
                        With .SipFaxMode
                            .PhoneNumber = source.SendConfiguration.AddressInfo.SipFaxMode.PhoneNumber
                        End With
                        'V20.60 Add
                        'ダイレクトFax(IPアドレス指定)
                        With .IPAddressFaxMode
                            .Host = source.SendConfiguration.AddressInfo.IPAddressFaxMode.Host
                            .PortNo = source.SendConfiguration.AddressInfo.IPAddressFaxMode.PortNo
                        End With

                        'V22で追加
                        .AbbrNo = source.SendConfiguration.AddressInfo.AbbrNo
                        'V26.50で追加
                        .GroupAbbrNo = source.SendConfiguration.AddressInfo.GroupAbbrNo
                    End With
                End With

                'FAX設定
                With .FaxConfiguration
                    'FAX設定 FAX共通機能　ネットワークFAXモード
                    .NetworkFaxMode.Model = source.FaxConfiguration.NetworkFaxMode.Model

                    'FAX共通
                    With .FaxCommonMode
                        .FaxCapability = source.FaxConfiguration.FaxCommonMode.FaxCapability
                        With .CommLine
                            .IsAutoInfo = source.FaxConfiguration.FaxCommonMode.CommLine.IsAutoInfo
                            .Line = source.FaxConfiguration.FaxCommonMode.CommLine.Line
                        End With
                        'V17.0 Add
                        '国際通信　モード
                        .IsOverseas = source.FaxConfiguration.FaxCommonMode.IsOverseas
                        '高速Fax 通信　モード
                        .IsEcmOFF = source.FaxConfiguration.FaxCommonMode.IsEcmOFF
                        .IsV34ModemOFF = source.FaxConfiguration.FaxCommonMode.IsV34ModemOFF
                        'ADF有り/無しのユーザ設定追加
                        With .InOutSide
                            .Enable = source.FaxConfiguration.FaxCommonMode.InOutSide.Enable
                            .Side = source.FaxConfiguration.FaxCommonMode.InOutSide.Side
                        End With
                        'V20.50で追加
                        .NumberOfOriginal = source.FaxConfiguration.FaxCommonMode.NumberOfOriginal
                        'V24.07で追加
                        .IsCheck = source.FaxConfiguration.FaxCommonMode.IsCheck
                    End With

                    'FAX送信
                    With .FaxSendMode
                        .IsQuickSend = source.FaxConfiguration.FaxSendMode.IsQuickSend
                        .IsPasswordSend = source.FaxConfiguration.FaxSendMode.IsPasswordSend
                        .IsPollingSend = source.FaxConfiguration.FaxSendMode.IsPollingSend

                        'FCode
                        .IsFCode = source.FaxConfiguration.FaxSendMode.IsFCode

                        '送信先ID、シーケンス送信
                        .IdSend = source.FaxConfiguration.FaxSendMode.IdSend

                        'タイマー送信
                        With .Timer
                            ' The timer's hour and minute are copied independently of IsEnable, so
                            ' a disabled timer keeps its configured time.
                            .IsEnable = source.FaxConfiguration.FaxSendMode.Timer.IsEnable
                            With .TimeAccessValue
                                .Hour = source.FaxConfiguration.FaxSendMode.Timer.TimeAccessValue.Hour
                                .Minute = source.FaxConfiguration.FaxSendMode.Timer.TimeAccessValue.Minute
                            End With
                        End With

                        'V20.50で追加
                        .TxSUB = source.FaxConfiguration.FaxSendMode.TxSUB
                        'V21.50
                        .TxPWD = source.FaxConfiguration.FaxSendMode.TxPWD
                    End With

                    'I-Faxの場合
                    With .IfaxMode
                        'I-Faxの設定
                        With .Capability
                            ' The I-Fax capability and resolution values are converted by
                            ' CCommon.ChengeBoolean before assignment, whereas the paper-width and
                            ' compression flags below are assigned directly.
                            .IsIfaxCapability = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V31toV32.Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.IfaxCapability)
                            With .ResolutionCapability
                                .IsResol200_100 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V31toV32.Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_100)
                                .IsResol200_200 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V31toV32.Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_200)
                                .IsResol300_300 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V31toV32.Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol300_300)
                                .IsResol400_400 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V31toV32.Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol400_400)
                                .IsResol600_600 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V31toV32.Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol600_600)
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

                'V20.40 SPLタグ対応
                .EditFlag = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V31toV32.Common.CCommon.GetEditFlag(source.EditFlag)

            End With
            ' The returned object is the same instance left in dest, so callers may use either the
            ' return value or the ByRef argument.
            Return dest
        End Function
    End Class
End Namespace
