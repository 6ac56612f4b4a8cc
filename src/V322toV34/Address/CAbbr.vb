' Converts CAbbr address entries from the V3.2.2 data objects into the V34 data objects, either as
' a new collection or by overwriting chosen slots of an existing one. CreateCollection and
' MoveCollection both pass each source entry through IsEnableSendMode and hand the ones that pass
' to ConvertItem. ConvertItem copies the entry field by field into a destination object, and it
' allocates that object when it is given Nothing. MoveCollection also filters on edit flags on
' both sides and pairs eligible sources with writable destination slots strictly in order. Every
' method is Shared and no state is kept between calls.
Option Explicit On 
Option Strict On

Imports System
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine

Namespace V322toV34.Address
    ''' <summary>
    ''' Has no fields and only Shared members; because it shares its name with the V322 and V34
    ''' types, those types are written with their namespace prefixes throughout.
    ''' </summary>
    Public Class CAbbr

#Region "短縮"

        '''********************************************************************************
        ''' <summary>
        ''' 機能     : コレクション変換
        ''' </summary>
        ''' <param name="sourceList">V3.2.2形式のコレクション</param>
        ''' <returns>V4.0形式のコレクション</returns>
        ''' <remarks>
        ''' 履歴  : 2013.09.26   V40追加
        '''        : 2014.01.08   UnityToUnity.V1V2toV20から移動
        '''********************************************************************************
        Public Overloads Shared Function CreateCollection(ByVal sourceList As DataObjectV322.Device.Address.CAbbrCollection) As DataObjectV34.Device.Address.CAbbrCollection

            '------------------------------
            '  Create collection
            '------------------------------
            Dim ret As New DataObjectV34.Device.Address.CAbbrCollection

            ' Entries are visited in source order, so the result keeps that order with the
            ' excluded send modes removed; the source EditFlag is not checked here, unlike in
            ' MoveCollection.
            For Each _Source As DataObjectV322.Device.Address.CAbbr In sourceList
                If True = IsEnableSendMode(_Source) Then
                    ' Passing Nothing makes ConvertItem allocate a new V34 object for each entry,
                    ' so no destination object is shared between entries.
                    ret.Add(CAbbr.ConvertItem(_Source, Nothing))
                End If
            Next

            ' An empty source, or one whose entries are all LDAP, BOX or FXO, yields an empty but
            ' non-null collection.
            Return ret
        End Function

        '''********************************************************************************
        ''' <summary>
        ''' 機能     : コレクション部分変換
        ''' </summary>
        ''' <param name="sourceList">V3.2.2形式のコレクション</param>
        ''' <param name="destList">V4.0形式のコレクション</param>
        ''' <param name="intStartIndex">開始Index</param>
        ''' <returns>履歴の数 / V4.0形式のコレクション</returns>
        ''' <remarks>
        ''' 履歴  : 2013.09.26   V40追加
        '''        : 2014.01.08   UnityToUnity.V1V2toV20から移動
        '''********************************************************************************
        Public Overloads Shared Function MoveCollection(ByVal sourceList As DataObjectV322.Device.Address.CAbbrCollection,
                                                   ByRef destList As DataObjectV34.Device.Address.CAbbrCollection,
                                                   ByVal intStartIndex As Integer) As Integer

            ' Holds the destList indices that may be overwritten and grows one slot at a time with
            ' ReDim Preserve; it stays Nothing when no slot qualifies.
            Dim snddestIndex() As Integer = Nothing
            ' destCount is the number of writable slots found; srcCount counts the sources already
            ' written and also serves as the cursor into snddestIndex.
            Dim destCount As Integer = 0
            Dim srcCount As Integer = 0
            Dim i As Integer = 0
            
            'snddestIndexへの抽出処理
            If intStartIndex <= destList.Count - 1 Then
                ' Only slots at or after intStartIndex are considered; when intStartIndex is past
                ' the last index, the whole body is skipped and 0 is returned with destList
                ' untouched.
                For i = intStartIndex To destList.Count - 1
                    ' Modify and All have empty Case bodies, so control leaves the Select and the
                    ' index is recorded; any other flag reaches Continue For and the slot is left
                    ' alone.
                    Select Case destList(i).EditFlag
                        Case EEditFlag.Modify
                        Case EEditFlag.All
                        Case Else
                            Continue For
                    End Select

                    'インデックス更新格納
                    ReDim Preserve snddestIndex(destCount)
                    snddestIndex(destCount) = i
                    '更新数を格納
                    destCount += 1
                Next

                ' Without at least one writable slot, the source list is not walked at all.
                If destCount > 0 Then
                    For Each _Source As DataObjectV322.Device.Address.CAbbr In sourceList
                        ' V322 entries flagged Nothing, Add or Modify are eligible; any other flag
                        ' falls to the empty Case Else and is skipped without using up a slot.
                        Select Case _Source.EditFlag

                            Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.[Nothing],
                                 DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Add,
                                 DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Modify
                                ' Sources and slots are paired in order, and once srcCount reaches
                                ' destCount any further eligible sources are dropped. Example:
                                ' destList has 5 entries, intStartIndex is 2, and the flags at
                                ' indices 2, 3 and 4 are Modify, another flag and All, so
                                ' snddestIndex is {2, 4}. With three eligible sources, the first
                                ' overwrites index 2, the second overwrites index 4, the third is
                                ' ignored, and 2 is returned.
                                If True = IsEnableSendMode(_Source) AndAlso srcCount < destCount Then
                                    ' The existing entry is passed as dest, so ConvertItem writes
                                    ' into it instead of allocating a new one, and its EditFlag
                                    ' becomes the mapped source flag; the return value is not
                                    ' needed.
                                    ConvertItem(_Source, destList(snddestIndex(srcCount)))
                                    'src_destIndexを更新
                                    srcCount += 1
                                End If
                            Case Else
                        End Select
                    Next _Source
                End If
            End If


            ' This is the number of overwritten slots, at most destCount and lower when too few
            ' sources qualify; destList is changed in place and never resized.
            Return srcCount
        End Function

        '''********************************************************************************
        ''' <summary>
        ''' 機能     : 変換対象の送信モードかを判定する
        ''' </summary>
        ''' <param name="source">V3.2.2形式のデータ部</param>
        ''' <remarks>
        ''' 履歴  : 2013.09.26   V40追加
        '''********************************************************************************
        Private Shared Function IsEnableSendMode(ByVal source As DataObjectV322.Device.Address.CAbbr) As Boolean

            ' Works as an exclusion list: the LDAP, BOX and FXO send modes are not converted, and
            ' every other value of WhatIsMySendMode passes.
            Select Case source.WhatIsMySendMode
                Case DataObjectV322.Device.Common.CEnumDefine.SendModeType.LDAP,
                     DataObjectV322.Device.Common.CEnumDefine.SendModeType.BOX,
                     DataObjectV322.Device.Common.CEnumDefine.SendModeType.FXO
                    Return False
                Case Else
                    Return True
            End Select
        End Function

        '''********************************************************************************
        ''' <summary>
        ''' 機能     : データ部の変換
        ''' </summary>
        ''' <param name="source">V3.2.2形式のデータ部</param>
        ''' <param name="dest">V4.0形式のデータ部</param>
        ''' <remarks>
        ''' 履歴  : 2013.09.26   V40追加
        ''' 　　  : 2014.08.24   V30+型のFaxモデル対応
        '''********************************************************************************
        Public Overloads Shared Function ConvertItem(ByVal source As DataObjectV322.Device.Address.CAbbr,
                                               ByRef dest As DataObjectV34.Device.Address.CAbbr) As DataObjectV34.Device.Address.CAbbr

            ' When dest is Nothing a new V34 entry is created, and because dest is ByRef the
            ' caller's variable ends up referring to it as well.
            If dest Is Nothing Then
                dest = New DataObjectV34.Device.Address.CAbbr
            End If

            ' Apart from ReferLicence, every nested part is written into the object dest already
            ' holds, so dest and source must both have non-null nested parts or these lines throw
            ' NullReferenceException.
            With dest

                .AbbrNo = source.AbbrNo
                .Name = source.Name
                .SearchKey = source.SearchKey
                .IsWellUse = source.IsWellUse
                .EnableCommunicationSetting = source.EnableCommunicationSetting

                '----referlicense をセグメント0番とする 
                .ReferLicence = New DataObjectV34.Device.Address.Parameter.CReferLicence
                ' ReferLicence is rebuilt rather than filled in, so whatever dest held there
                ' before is discarded; only the reference level comes from the source, while
                ' UseReferLicence is fixed to the string Level and ReferGroupNo to 0.
                .ReferLicence.UseReferLicence = "Level"
                .ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
                .ReferLicence.ReferGroupNo = "0"

                ' Send settings are copied one to one between structures of the same shape, and no
                ' value is transformed.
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

                        ' SendMode is copied together with the settings of every send type; all
                        ' the per-mode blocks below are filled whichever mode is selected, so
                        ' inactive modes keep whatever values the source carried.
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


                        '一括追加時に、短縮ユーザー認証で設定した情報が残ってしまう不具合対応
                        .AbbrNo = source.SendConfiguration.AddressInfo.AbbrNo
                        ' GroupAbbrNo is taken from the source in the same way, so both
                        ' address-level numbers reflect the source even when dest is an existing
                        ' entry that MoveCollection is overwriting.
                        .GroupAbbrNo = source.SendConfiguration.AddressInfo.GroupAbbrNo

                    End With

                End With



                With .FaxConfiguration

                    'V30の構造の中に、paramとcapabilityが追加されている。
                    .NetworkFaxMode.Model = source.FaxConfiguration.NetworkFaxMode.Model
                    'V40+は共通項目を格納。
                    With .FaxCommonMode
                        ' The V34 fax settings are split into NetworkFaxMode (model only),
                        ' FaxCommonMode, FaxSendMode and IfaxMode, and each is filled from the
                        ' V322 part with the same name.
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


                    'V30の中で追加されている構造体を読み替えて格納。
                    With .FaxSendMode
                        .IsQuickSend = source.FaxConfiguration.FaxSendMode.IsQuickSend
                        .IsPasswordSend = source.FaxConfiguration.FaxSendMode.IsPasswordSend
                        .IsPollingSend = source.FaxConfiguration.FaxSendMode.IsPollingSend
                        .IsFCode = source.FaxConfiguration.FaxSendMode.IsFCode
                        .IdSend = source.FaxConfiguration.FaxSendMode.IdSend

                        With .Timer
                            .IsEnable = source.FaxConfiguration.FaxSendMode.Timer.IsEnable

                            With .TimeAccessValue
                                ' Hour and Minute are copied as given, with no range check here.
                                .Hour = source.FaxConfiguration.FaxSendMode.Timer.TimeAccessValue.Hour
                                .Minute = source.FaxConfiguration.FaxSendMode.Timer.TimeAccessValue.Minute
                            End With
                        End With

                        .TxSUB = source.FaxConfiguration.FaxSendMode.TxSUB
                        .TxPWD = source.FaxConfiguration.FaxSendMode.TxPWD
                    End With

                    'こちらもV30の中で同じものが追加されている。
                    'ブール値の読み替え。
                    'V30の中で追加されている構造体を読み替えて格納。
                    With .IfaxMode
                        With .Capability
                            ' The V322 capability and resolution values go through
                            ' Common.CCommon.ChengeBoolean to fill the Is-prefixed V34 fields,
                            ' while the paper and compression flags below are assigned directly
                            ' because Option Strict accepts their types as they are.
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


                '----EditFlagの変換

                .EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)

            End With

            ' Returns the same object that dest now refers to, so callers may use either the
            ' return value or the ByRef argument; EditFlag has just been mapped through
            ' Common.CCommon.GetEditFlag rather than copied.
            Return dest

        End Function

#End Region

    End Class
End Namespace
