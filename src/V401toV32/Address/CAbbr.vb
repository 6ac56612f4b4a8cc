' Converts abbreviated-address entries from the V401 data model to the V32 model, either as a new
' collection or by writing into an existing V32 collection. CreateCollection and MoveCollection
' both drop entries whose send mode is FaxTx, IfaxTx or Memory through IsEnableSendMode. They then
' fill each V32 entry field by field through ConvertItem, which uses ChengeBoolean for the
' resolution flags. MoveCollection needs a V32 collection that already holds entries, and it
' reuses the slots flagged Add or Update from a start index onward instead of adding new ones. The
' Convert overloads take a different path: they keep every entry, apply defaults and copy matching
' members by reflection.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V401toV32.Common

Namespace V401toV32.Address
    ''' <summary>
    ''' Every member is Shared, so the class holds no state of its own and is used without an
    ''' instance.
    ''' </summary>
    Public Class CAbbr

        '*************************************************************************
        '機能　：Unity(PSA3Ver4.01)からUnity(PSA3Ver3.2)へ変換
        '戻り値：Unity(PSA3Ver3.2 ＋ Harmony) -> CAbbrCollectionへ変換
        '*************************************************************************
        Public Overloads Shared Function CreateCollection(ByVal sourceList As V4.DataObjectV401.Device.Address.CAbbrCollection) As V3.DataObjectV32.Device.Address.CAbbrCollection

            Dim destList As New V3.DataObjectV32.Device.Address.CAbbrCollection
            Dim source As V4.DataObjectV401.Device.Address.CAbbr

            ' Entries come out in source order, and an excluded entry leaves no gap, so the result
            ' can be shorter than sourceList; an empty source gives an empty collection.
            For Each source In sourceList
                '---- 送信モードが[FaxTx]，[IFaxTx]，[Memory]の場合は対象外
                If IsEnableSendMode(source) Then
                    ' Passing Nothing makes ConvertItem create a new V32 object, and that object
                    ' is both returned and stored in the list.
                    destList.Add(ConvertItem(source, Nothing))
                End If
            Next

            Return destList
        End Function
        '*************************************************************************
        '機能　：CAbbrCollectionからコレクションクラスの中のリストを変更分でスイッチングする
        '戻り値：変更数
        '*************************************************************************
        Public Overloads Shared Function MoveCollection(ByVal sourceList As V4.DataObjectV401.Device.Address.CAbbrCollection _
                                            , ByRef destList As V3.DataObjectV32.Device.Address.CAbbrCollection _
                                            , ByVal intStartIndex As Integer) As Integer
            Dim i As Integer
            ' changeCount counts the reusable slots found, while intCount counts how many of them
            ' were actually overwritten and is the value returned, so the result never exceeds
            ' changeCount.
            Dim changeCount As Integer = 0
            ' Stays Nothing when no slot qualifies; it is read only after changeCount > 0 has been
            ' checked.
            Dim arrIndexList() As Integer = Nothing
            Dim intCount As Integer = 0
            Dim source As V4.DataObjectV401.Device.Address.CAbbr

            '****************************************
            '---- Collectionクラスの中の変更された要素のインデックスを取得
            With destList
                ' This runs only when at least one entry lies from intStartIndex onward.
                ' Otherwise nothing changes and 0 is returned.
                If intStartIndex < .Count Then
                    ' Only slots at or after intStartIndex are scanned, so entries before it are
                    ' never overwritten here.
                    For i = intStartIndex To (.Count - 1)
                        'Harmonyで変更，追加，削除があったもの
                        Select Case .Item(i).EditFlag
                            ' Only Add and Update slots are reused; a slot with any other flag is
                            ' left exactly as it is.
                            Case V3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Add _
                                    , V3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Update

                                ' The array grows by one element per hit, so after the loop it
                                ' holds exactly changeCount destList positions in ascending order.
                                ReDim Preserve arrIndexList(changeCount)

                                ' These positions later tell ConvertItem which existing V32 object
                                ' to overwrite.
                                arrIndexList(changeCount) = i
                                changeCount += 1

                        End Select
                    Next

                    '---- 変更があった場合
                    If changeCount > 0 Then

                        ' intCount serves both as the running index into arrIndexList and as the
                        ' count returned.
                        intCount = 0
                        '****************************************
                        '---- 新規追加された要素をListにAdd
                        For Each source In sourceList
                            'UnityのEditFlag
                            Select Case source.EditFlag
                                ' Source entries flagged Add, None or Update are candidates; an
                                ' entry with any other flag is skipped and takes no slot.
                                Case V4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Add _
                                        , V4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.None _
                                        , V4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Update

                                    '---- 送信モードが[FaxTx]，[IFaxTx]，[Memory]の場合は対象外
                                    If IsEnableSendMode(source) Then
                                        ' Pairing is by position: the n-th eligible source
                                        ' overwrites the n-th changed slot. Eligible sources beyond
                                        ' changeCount are not written. Example: slots 6 and 8
                                        ' changed, sources A, B (FaxTx) and C. A fills slot 6, C
                                        ' fills slot 8, and 2 is returned. The slot already holds
                                        ' an object, so ConvertItem fills it rather than creating
                                        ' one.
                                        If intCount >= changeCount Then Exit For
                                        ' ConvertItem writes into the existing V32 object in
                                        ' place. Its EditFlag becomes the mapped flag of the
                                        ' source, not the Add or Update that made the slot
                                        ' eligible, and members ConvertItem does not assign keep
                                        ' the old entry's values.
                                        ConvertItem(source, destList(arrIndexList(intCount)))
                                        intCount = intCount + 1
                                    End If
                            End Select
                        Next
                    End If
                End If
            End With

            ' Stays 0 when no slot lies at or after intStartIndex or none is flagged Add or
            ' Update, and in that case destList is not touched.
            Return intCount
        End Function

        ''' <summary>
        ''' Eligibility depends on WhatIsMySendMode alone; any value other than the three listed
        ''' cases counts as eligible, so the callers keep that entry.
        ''' </summary>
        Private Shared Function IsEnableSendMode(ByVal source As V4.DataObjectV401.Device.Address.CAbbr) As Boolean

            '---- 送信モードが[FaxTx]，[IFaxTx]，[Memory]の場合は対象外
            Select Case source.WhatIsMySendMode
                Case V4.DataObjectV401.Device.Common.CEnumDefine.SendModeType.SendMode_FaxTx _
                        , V4.DataObjectV401.Device.Common.CEnumDefine.SendModeType.SendMode_Memory _
                        , V4.DataObjectV401.Device.Common.CEnumDefine.SendModeType.SendMode_IfaxTx

                    Return False
                Case Else
                    Return True
            End Select
        End Function

        '*************************************************************************
        '機能　：Unity(PSA3Ver4.01)からUnity(PSA3Ver3.2)へ変換
        '戻り値：Unity(PSA3Ver3.2 ＋ Harmony) -> CAbbrへ変換
        '*************************************************************************
        Public Overloads Shared Function ConvertItem(ByVal source As V4.DataObjectV401.Device.Address.CAbbr _
                                                                                    , ByRef dest As V3.DataObjectV32.Device.Address.CAbbr) _
                                                                                                    As V3.DataObjectV32.Device.Address.CAbbr
            ' A non-null dest is filled and returned as the same object. For Nothing a new object
            ' is created, and because dest is ByRef it is also written back to the caller's
            ' variable.
            If dest Is Nothing Then dest = New V3.DataObjectV32.Device.Address.CAbbr
            ' Only the members listed below are written; any other member of dest keeps the value
            ' it already had.
            With dest
                .AbbrNo = source.AbbrNo
                .Name = source.Name
                .SearchKey = source.SearchKey
                .IsWellUse = source.IsWellUse
                .EnableCommunicationSetting = source.EnableCommunicationSetting

                ' ReferLicence is always replaced by a new object. The level comes from the
                ' source, but the mode is fixed to "Level" and the group number to "0" whatever
                ' the source holds, so a source group number is not carried over.
                .ReferLicence = New V3.DataObjectV32.Device.Address.Parameter.CReferLicence
                .ReferLicence.UseReferLicence = "Level"
                .ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
                .ReferLicence.ReferGroupNo = "0"

                ' Unlike ReferLicence, SendConfiguration, FaxConfiguration and their nested
                ' members are not created here; they must already exist on dest, or the first
                ' access throws NullReferenceException.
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
                        '2011/03/17 Add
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

                        '2012/09/05 Add For V3.0
                        With .SipFaxMode
                            .PhoneNumber = source.SendConfiguration.AddressInfo.SipFaxMode.PhoneNumber
                        End With

                        '2015/01/13 Add For V3.2
                        With .IPAddressFaxMode
                            .Host = source.SendConfiguration.AddressInfo.IPAddressFaxMode.Host
                            .PortNo = source.SendConfiguration.AddressInfo.IPAddressFaxMode.PortNo
                        End With

                        '2017/04/20 Add Start
                        With .WebDavMode
                            .Address = source.SendConfiguration.AddressInfo.WebDavMode.Address
                            .Folder = source.SendConfiguration.AddressInfo.WebDavMode.Folder
                            .IsProxy = source.SendConfiguration.AddressInfo.WebDavMode.IsProxy
                            .IsSsl = source.SendConfiguration.AddressInfo.WebDavMode.IsSsl
                            .Password = source.SendConfiguration.AddressInfo.WebDavMode.Password
                            .PortNo = source.SendConfiguration.AddressInfo.WebDavMode.PortNo
                            .User = source.SendConfiguration.AddressInfo.WebDavMode.User
                        End With
                        '2017/04/20 Add End

                        .AbbrNo = source.SendConfiguration.AddressInfo.AbbrNo
                        ' The entry-level AbbrNo and the AbbrNo inside AddressInfo are separate
                        ' members, each copied from its own source member.
                        .GroupAbbrNo = source.SendConfiguration.AddressInfo.GroupAbbrNo

                        .SmimeSetting.AddressNo = source.SendConfiguration.AddressInfo.SmimeSetting.AddressNo
                        .SmimeSetting.AddressType = source.SendConfiguration.AddressInfo.SmimeSetting.AddressType
                        .SmimeSetting.CertSize = source.SendConfiguration.AddressInfo.SmimeSetting.CertSize
                        .SmimeSetting.CertData = source.SendConfiguration.AddressInfo.SmimeSetting.CertData    '2016/10/12 Modify
                        .SmimeData = source.SendConfiguration.AddressInfo.SmimeData 'Harmony 2.1 から追加 2016/03/22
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
                                ' Hour and Minute are copied as given, with no range check.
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
                                ' The V401 resolution flags are strings and the V32 ones are
                                ' Boolean, so ChengeBoolean converts each one.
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

                ' The flag is mapped through CCommon.GetEditFlag rather than assigned directly,
                ' because the V401 and V32 EEditFlag enums are distinct types.
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)
            End With

            Return dest
        End Function

        ''' <summary>
        ''' VB treats Nothing as equal to an empty string here, so a null input also gives False.
        ''' Otherwise CBool parses the text: "True" or "False" in any letter case, or a number where
        ''' 0 gives False and any other number True. Any other text raises InvalidCastException.
        ''' </summary>
        Private Shared Function ChengeBoolean(ByVal strParam As String) As Boolean
            If strParam = "" Then
                Return False
            Else
                Return CBool(strParam)
            End If
        End Function

        '*************************************************************************
        '機能　：Unity(PSA3Ver4.01)からUnity(PSA3Ver3.2)へ変換
        '戻り値：Collectionクラス -> Collectionクラスへ変換
        '*************************************************************************
        Public Overloads Shared Function Convert(ByVal sourceList As V4.DataObjectV401.Device.Address.CAbbrCollection _
                                                                              ) As V3.DataObjectV32.Device.Address.CAbbrCollection
            Dim destList As New V3.DataObjectV32.Device.Address.CAbbrCollection
            Dim source As V4.DataObjectV401.Device.Address.CAbbr

            ' Unlike CreateCollection, no send mode is filtered out, so the result has one entry
            ' per source entry, in the same order.
            For Each source In sourceList
                destList.Add(Convert(source))
            Next

            Return destList
        End Function

        '*************************************************************************
        '機能　：Unity(PSA3Ver4.01)からUnity(PSA3Ver3.2)へ変換
        '戻り値：Unity(PSA3Ver4.01) -> Unity(PSA3Ver3.2)へ変換
        '*************************************************************************
        Public Overloads Shared Function Convert(ByVal source As V4.DataObjectV401.Device.Address.CAbbr _
                                                                                                        ) As V3.DataObjectV32.Device.Address.CAbbr
            Dim destObject As Object
            Dim dest As New V3.DataObjectV32.Device.Address.CAbbr

            ' SetDefault(True) runs before the transfer, so any member the transfer writes
            ' overrides what SetDefault set.
            dest.SetDefault(True)
            destObject = dest
            CTransferByReflection.Transfer(source, destObject)
            ' Assigned after the transfer, so the mapped flag replaces whatever the transfer may
            ' have copied into EditFlag.
            dest.EditFlag = CCommon.GetEditFlag(source.EditFlag)

            Return dest
        End Function

    End Class
End Namespace
