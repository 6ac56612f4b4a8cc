Option Explicit On 

Imports DataObject34 = DRADEVIO.bt.psa.v3.DataObjectV32
Imports DataObject40 = DRADEVIO.bt.psa.v4.DataObjectV40

Namespace V32toV40.Address
	''' <summary>
	''' Converts speed-dial address entries from the 3.2 data objects to the 4.0 ones. Entries whose
	''' send mode is fax, SIP fax or IP address fax are never carried over. This holds both when a
	''' new collection is built and when existing entries are updated in place.
	''' </summary>
	Public Class CAbbr

        ''' <summary>
        ''' アドレス・機能設定＿宛先設定（短縮）コレクションをV40形式に変換する
        ''' </summary>
        ''' <param name="sourceList">[in]変換を行うコレクション</param>
        ''' <returns>変換後のコレクション</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function CreateCollection(ByVal sourceList As DataObject34.Device.Address.CAbbrCollection) As DataObject40.Device.Address.CAbbrCollection

            ' Always returns a new collection. An empty source gives an empty collection, not
            ' Nothing.
            Dim tempList40 As DataObject40.Device.Address.CAbbrCollection = New DataObject40.Device.Address.CAbbrCollection()

            ' Source order is kept, and skipped fax-type entries leave no gap. The position of an
            ' entry in the result can therefore differ from its position in the source.
            For Each tempSource As DataObject34.Device.Address.CAbbr In sourceList
                ' 対象ポートの時のみ、データ移行する
                If (IsEnableSendMode(tempSource) = True) Then
                    ' Passing Nothing makes ConvertItem create a fresh 4.0 entry for every
                    ' accepted source item.
                    Call tempList40.Add(ConvertItem(tempSource, Nothing))
                End If
            Next
            Return tempList40
        End Function

		''' <summary>
		'''  'EditFlag'属性対応
		'''  StartIndexから開始
		''' </summary>
		''' <param name="sourceList"></param>
		''' <param name="destList"></param>
		''' <param name="intStartIndex"></param>
		''' <returns></returns>
		''' <remarks></remarks>
        Public Overloads Shared Function MoveCollection(ByVal sourceList As DataObject34.Device.Address.CAbbrCollection, _
                                                ByRef destList As DataObject40.Device.Address.CAbbrCollection, ByVal intStartIndex As Integer) As Integer

            ' Writes converted source entries over existing destination entries instead of
            ' appending them. Only destination entries at or after intStartIndex whose EditFlag is
            ' Edit or Delete are targets, and they are filled in ascending index order. Returns
            ' the number of entries written.
            Dim i As Integer
            Dim intDestArray() As Integer = Nothing
            Dim intEditCount As Integer = 0
            Dim intCounter As Integer = 0

            With destList

                ' The search runs only while intStartIndex is at most Count - 1. For example, with
                ' Count = 5, a start index of 5 or more writes nothing and returns 0.
                If intStartIndex <= .Count - 1 Then
                    '' 'EditFlag'がEDIT又はDELと判断されるインデックを検索する
                    For i = intStartIndex To .Count - 1
                        Select Case .Item(i).EditFlag
                            Case DataObject40.Device.Common.CEnumDefine.EEditFlag.Edit, DataObject40.Device.Common.CEnumDefine.EEditFlag.Delete
                                ' The array grows by one slot per match. For example, matches at
                                ' indexes 2 and 5 give intDestArray = {2, 5} and intEditCount = 2.
                                ReDim Preserve intDestArray(intEditCount)
                                intDestArray(intEditCount) = i
                                intEditCount += 1
                        End Select
                    Next

                    ' With no Edit or Delete targets, intDestArray stays Nothing and must not be
                    ' indexed.
                    If intEditCount > 0 Then

			'Index指定のコレクションはForEachで回さない
                        For Each tempSource As DataObject34.Device.Address.CAbbr In sourceList
                            ' Only source entries flagged Add, Edit or None that also pass the
                            ' send mode check use up a target slot. The n-th such entry overwrites
                            ' the destination entry at intDestArray(n). Qualifying source entries
                            ' beyond intEditCount are not written.
                            Select Case tempSource.EditFlag
                                Case DataObject34.Device.Common.CEnumDefine.EEditFlag.Add, DataObject34.Device.Common.CEnumDefine.EEditFlag.Edit, DataObject34.Device.Common.CEnumDefine.EEditFlag.None
                                    If (IsEnableSendMode(tempSource) = True) Then
                                        ' The existing destination entry is passed as dest, so
                                        ' ConvertItem fills that object's fields instead of
                                        ' creating a new entry. The return value is not needed
                                        ' here.
                                        If intCounter >= intEditCount Then Exit For
                                        ConvertItem(tempSource, .Item(intDestArray(intCounter)))
                                        intCounter += 1
                                    End If
                            End Select
                        Next
                    End If

                End If

            End With

            ' This is the count of overwritten destination entries. It is 0 when the search was
            ' skipped or found no targets.
            Return intCounter

        End Function

        ''' <summary>
        ''' 対象となる宛先か？
        ''' </summary>
        ''' <param name="source">変換元宛先設定情報</param>
        ''' <returns>判定結果</returns>
        ''' <remarks></remarks>
        Private Shared Function IsEnableSendMode(ByVal source As DataObject34.Device.Address.CAbbr) As Boolean

            Dim result As Boolean

            ' Fax, SIP fax and IP address fax destinations are excluded from migration. Every
            ' other send mode, including any value not listed here, is migrated.
            Select Case source.WhatIsMySendMode()
                Case DataObject34.Device.Common.CEnumDefine.SendModeType.Fax, DataObject34.Device.Common.CEnumDefine.SendModeType.SipFax, DataObject34.Device.Common.CEnumDefine.SendModeType.IPAddressFax
                    result = False
                Case Else
                    result = True
            End Select

            Return result

        End Function

		''' <summary>
		''' 【Ver3.2→Ver4.0】
		''' </summary>
		''' <param name="source"></param>
		''' <param name="dest"></param>
		''' <returns></returns>
        ''' <remarks>CAbbrコンバートメソッド</remarks>
        Public Overloads Shared Function ConvertItem(ByVal source As DataObject34.Device.Address.CAbbr, ByRef dest As DataObject40.Device.Address.CAbbr) As DataObject40.Device.Address.CAbbr

            ' Copies the fields of one 3.2 entry onto a 4.0 entry. When dest is Nothing, a new
            ' entry is created, and because dest is ByRef the caller's variable receives it too.
            ' An existing dest is overwritten field by field, and any field not assigned below
            ' keeps whatever dest already held.
            Dim objV20Mine As DataObject34.Device.Address.CAbbr
            Dim objV23Mine As DataObject40.Device.Address.CAbbr

            '------戻り値dest生成------
            If (dest Is Nothing) Then
                dest = (New DataObject40.Device.Address.CAbbr())
            End If

            With dest

                '********** V2.0 ***********
                objV23Mine = dest
                ' Both variables only alias source and dest, so every assignment below writes
                ' directly into dest.
                objV20Mine = source

                '------CAbbrクラス------
                With objV23Mine
                    .AbbrNo = objV20Mine.AbbrNo
                    .Name = objV20Mine.Name
                    .SearchKey = objV20Mine.SearchKey
                    .IsWellUse = objV20Mine.IsWellUse
                    .EnableCommunicationSetting = objV20Mine.EnableCommunicationSetting

                    '-----{New}ReferLicence-----
                    .ReferLicence = New DataObject40.Device.Address.Parameter.CReferLicence()
                    .ReferLicence.UseReferLicence = "Level"
                    .ReferLicence.ReferPossibleLevel = objV20Mine.ReferLicence.ReferPossibleLevel
                    .ReferLicence.ReferGroupNo = "0"

                    '-----SendConfiguration-----
                    With .SendConfiguration

                        '---オブジェクト---
                        .SendGroup = objV20Mine.SendConfiguration.SendGroup


                        '---オブジェクト参照---
                        With .NotificationMode
                            '-----{2008/02/14}通知設定追加-----
                            .IsNotification = objV20Mine.SendConfiguration.NotificationMode.IsNotification
                            '-----{2008/02/14}通知設定追加-----

                            '****Emailのタグがない場合、'Send'や'Fax'タグ内に追加****
                            With .EmailMode
                                .ToInfo = objV20Mine.SendConfiguration.NotificationMode.EmailMode.ToInfo
                            End With
                        End With

                        '---オブジェクト参照---
                        With .EmailInfo
                            .SubjectNo = objV20Mine.SendConfiguration.EmailInfo.SubjectNo
                            .ContentsNo = objV20Mine.SendConfiguration.EmailInfo.ContentsNo
                        End With

                        .TargetAddressType = objV20Mine.SendConfiguration.TargetAddressType
                        '---オブジェクト参照---
                        With .AddressInfo
                            ' The send mode itself is copied, and the address blocks for every
                            ' mode below are copied as well. This happens whichever mode is
                            ' active, so unused mode data is migrated too.
                            .SendMode = objV20Mine.SendConfiguration.AddressInfo.SendMode

                            '*******************************
                            '*  [<Send>]タグ追加に伴い追加
                            '*  <E-mail>タグを追加
                            '*  移行時、VerUP時に使用する
                            '*******************************
                            With .EmailMode
                                .ToInfo = objV20Mine.SendConfiguration.AddressInfo.EmailMode.ToInfo
                            End With
                            '*******************************
                            '*******************************

                            With .FtpServerMode
                                .User = objV20Mine.SendConfiguration.AddressInfo.FtpServerMode.User
                                .Password = objV20Mine.SendConfiguration.AddressInfo.FtpServerMode.Password
                                .Folder = objV20Mine.SendConfiguration.AddressInfo.FtpServerMode.Folder
                                .Address = objV20Mine.SendConfiguration.AddressInfo.FtpServerMode.Address
                                .PortNo = objV20Mine.SendConfiguration.AddressInfo.FtpServerMode.PortNo
                                '-----プロクシーFTP使用可否追加(2006/12/04)-----
                                .IsProxy = objV20Mine.SendConfiguration.AddressInfo.FtpServerMode.IsProxy
                                '-----匿名FTP使用可否追加(2007/01/15)-----
                                .IsAnonymous = objV20Mine.SendConfiguration.AddressInfo.FtpServerMode.IsAnonymous
                                .IsPassive = objV20Mine.SendConfiguration.AddressInfo.FtpServerMode.IsPassive
                            End With

                            '-----{For:Pegasus}SMB追加-----
                            With .SmbMode
                                .Host = objV20Mine.SendConfiguration.AddressInfo.SmbMode.Host
                                .User = objV20Mine.SendConfiguration.AddressInfo.SmbMode.User
                                .Password = objV20Mine.SendConfiguration.AddressInfo.SmbMode.Password
                                .Folder = objV20Mine.SendConfiguration.AddressInfo.SmbMode.Folder
                            End With

                            With .BoxMode
                                .Name = objV20Mine.SendConfiguration.AddressInfo.BoxMode.Name
                                .BoxID = objV20Mine.SendConfiguration.AddressInfo.BoxMode.BoxID
                            End With

                            With .FaxMode
                                .PhoneNumber = objV20Mine.SendConfiguration.AddressInfo.FaxMode.PhoneNumber
                            End With

                            '****I-FAX****
                            With .IfaxMode
                                .ToInfo = objV20Mine.SendConfiguration.AddressInfo.IfaxMode.ToInfo
                            End With

							'****{2010/11/18}IP-FAX追加****
							With .SipFaxMode
								.PhoneNumber = objV20Mine.SendConfiguration.AddressInfo.SipFaxMode.PhoneNumber
							End With

							'****{2010/11/18}インターネットFAX追加****
							With .IPAddressFaxMode
								.Host = objV20Mine.SendConfiguration.AddressInfo.IPAddressFaxMode.Host
								.PortNo = objV20Mine.SendConfiguration.AddressInfo.IPAddressFaxMode.PortNo
							End With

							.AbbrNo = objV20Mine.SendConfiguration.AddressInfo.AbbrNo
                            .GroupAbbrNo = objV20Mine.SendConfiguration.AddressInfo.GroupAbbrNo


                        End With

                    End With

                    '-----FaxConfiguration-----
                    With .FaxConfiguration

                        '---NetworkFaxMode---
                        .NetworkFaxMode.Model = objV20Mine.FaxConfiguration.NetworkFaxMode.Model

                        '---FaxCommonMode---
                        With .FaxCommonMode
                            .FaxCapability = objV20Mine.FaxConfiguration.FaxCommonMode.FaxCapability
                            With .CommLine
                                '-----IsAutoInfo追加-----
                                .IsAutoInfo = objV20Mine.FaxConfiguration.FaxCommonMode.CommLine.IsAutoInfo
                                .Line = objV20Mine.FaxConfiguration.FaxCommonMode.CommLine.Line
                            End With

                            'Phase2対応 {2005/06/29}
                            .IsOverseas = objV20Mine.FaxConfiguration.FaxCommonMode.IsOverseas
                            .IsEcmOFF = objV20Mine.FaxConfiguration.FaxCommonMode.IsEcmOFF
                            '-----{2006/11/09}V2.0.04対応-----
                            .IsV34ModemOFF = objV20Mine.FaxConfiguration.FaxCommonMode.IsV34ModemOFF

                            'Phase2対応(Adp) 2006.01.26
                            With .InOutSide
                                .Enable = objV20Mine.FaxConfiguration.FaxCommonMode.InOutSide.Enable
                                .Side = objV20Mine.FaxConfiguration.FaxCommonMode.InOutSide.Side
                            End With

                            'Phase2対応 {2006/02/16}
                            .NumberOfOriginal = objV20Mine.FaxConfiguration.FaxCommonMode.NumberOfOriginal

                            'Phase2対応 {2008/06/12}
                            .IsCheck = objV20Mine.FaxConfiguration.FaxCommonMode.IsCheck
                        End With

                        '---FaxSendMode---
                        With .FaxSendMode
                            .IsQuickSend = objV20Mine.FaxConfiguration.FaxSendMode.IsQuickSend      '{2006/11/09}V2.0.04対応
                            .IsPasswordSend = objV20Mine.FaxConfiguration.FaxSendMode.IsPasswordSend  '{2008/09/19}特定転送追加
                            .IsPollingSend = objV20Mine.FaxConfiguration.FaxSendMode.IsPollingSend  '{2008/07/31}ポーリング追加
                            'Phase2対応 {2006/03/17}FaxSendModeパラメータ追加
                            .IsFCode = objV20Mine.FaxConfiguration.FaxSendMode.IsFCode
                            .IdSend = objV20Mine.FaxConfiguration.FaxSendMode.IdSend
                            '-----{2008/02/14}タイマー通信先出力精度向上対応-----
                            With .Timer
                                .IsEnable = objV20Mine.FaxConfiguration.FaxSendMode.Timer.IsEnable
                                With .TimeAccessValue
                                    .Hour = objV20Mine.FaxConfiguration.FaxSendMode.Timer.TimeAccessValue.Hour
                                    .Minute = objV20Mine.FaxConfiguration.FaxSendMode.Timer.TimeAccessValue.Minute
                                End With
                            End With
                            '-----{2008/02/14}タイマー通信先出力精度向上対応-----
                            .TxSUB = objV20Mine.FaxConfiguration.FaxSendMode.TxSUB
                            .TxPWD = objV20Mine.FaxConfiguration.FaxSendMode.TxPWD
                        End With


                        '-----{I-FAX}Ifax設定追加-----
                        With .IfaxMode
                            '---Capability---
                            With .Capability
                                ' I-FAX capability and resolution values go through
                                ' CCommon.ChengeBoolean before being stored in the Boolean-named
                                ' 4.0 properties. Paper width and compression flags are assigned
                                ' directly without conversion.
                                .IsIfaxCapability = DataConvertV401.UnityToUnity.V32toV40.Common.CCommon.ChengeBoolean(objV20Mine.FaxConfiguration.IfaxMode.Capability.IfaxCapability)

                                '---ResolutionCapability---
                                With .ResolutionCapability
                                    .IsResol200_100 = DataConvertV401.UnityToUnity.V32toV40.Common.CCommon.ChengeBoolean(objV20Mine.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_100)
                                    .IsResol200_200 = DataConvertV401.UnityToUnity.V32toV40.Common.CCommon.ChengeBoolean(objV20Mine.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_200)
                                    .IsResol300_300 = DataConvertV401.UnityToUnity.V32toV40.Common.CCommon.ChengeBoolean(objV20Mine.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol300_300)
                                    .IsResol400_400 = DataConvertV401.UnityToUnity.V32toV40.Common.CCommon.ChengeBoolean(objV20Mine.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol400_400)
                                    .IsResol600_600 = DataConvertV401.UnityToUnity.V32toV40.Common.CCommon.ChengeBoolean(objV20Mine.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol600_600)
                                End With

                                '---PaperCapability---
                                With .PaperCapability
                                    .IsFaxOriginalWidth1 = objV20Mine.FaxConfiguration.IfaxMode.Capability.PaperCapability.IsFaxOriginalWidth1
                                    .IsFaxOriginalWidth2 = objV20Mine.FaxConfiguration.IfaxMode.Capability.PaperCapability.IsFaxOriginalWidth2
                                    .IsFaxOriginalWidth3 = objV20Mine.FaxConfiguration.IfaxMode.Capability.PaperCapability.IsFaxOriginalWidth3
                                End With

                                '---Compression---
                                With .Compression
                                    .IsMh = objV20Mine.FaxConfiguration.IfaxMode.Capability.Compression.IsMh
                                    .IsMr = objV20Mine.FaxConfiguration.IfaxMode.Capability.Compression.IsMr
                                    .IsMmr = objV20Mine.FaxConfiguration.IfaxMode.Capability.Compression.IsMmr
                                    .IsJbig = objV20Mine.FaxConfiguration.IfaxMode.Capability.Compression.IsJbig
                                End With

                            End With
                        End With

                    End With

                    ' The 3.2 and 4.0 EditFlag values belong to separate enums, so the value is
                    ' mapped through CCommon.GetEditFlag rather than assigned directly.
                    .EditFlag = DataConvertV401.UnityToUnity.V32toV40.Common.CCommon.GetEditFlag(source.EditFlag)

                End With

                '***************************

                ConvertItem = dest

            End With

        End Function


    End Class


End Namespace
