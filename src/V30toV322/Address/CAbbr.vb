' Converts V30 abbreviated-address entries into the V322 address model. CreateCollection builds a
' new V322 collection from a V30 list. MoveCollection instead writes converted V30 entries over
' existing V322 entries that carry an Add or Rewrite edit flag, pairing them by order. Both
' methods test each source entry with IsEnableSendMode, so neither carries over an entry whose
' send mode is FAX, GROUP or UNKNOWN. Both hand the field-by-field copy to ConvertItem, which
' fills a given V322 object in place or creates one when none is given.
Imports DataObjV30 = DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address
Imports DataConvV30 = DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common
Imports DataObjV322 = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address
Imports DataConvV322 = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common

Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV322.Common.CCommon

Namespace V30toV322.Address
''' <summary>
''' Every member is Shared and the class keeps no fields, so the methods hold no state between calls
''' and need no set order.
''' </summary>
Public Class CAbbr

    '==============================================
    'Method     :Public Shared Function CreateCollection(ByVal sourceList As DataObjV30.CAbbrCollection) _
    '           :           As DataObjV322.CAbbrCollection
    '--------------------------------------------------
    'Implements :CreateCollection
    'Variable   :sourceList   I/ -   パラメータ
    '--------------------------------------------------
    '2016.11.21 V4.1対応データ変換
    '==============================================
    Public Shared Function CreateCollection(ByVal sourceList As DataObjV30.CAbbrCollection) _
               As DataObjV322.CAbbrCollection

        ' Each call builds a new collection and only reads the source list. An empty source, or
        ' one where no entry passes the send-mode test, gives an empty collection rather than
        ' Nothing.
        Dim resultList As New DataObjV322.CAbbrCollection()

        For Each source As DataObjV30.CAbbr In sourceList
            If (IsEnableSendMode(source)) Then
                ' Passing Nothing makes ConvertItem allocate a new V322 entry, so every result
                ' item is a new object and source order is kept.
                resultList.Add(ConvertItem(source, Nothing))
            End If
        Next
        Return resultList

    End Function

    '==============================================
    'Method     :Public Shared Function MoveCollection( _
    '               ByVal sourceList As DataObjV30.CAbbrCollection,
    '               ByRef destList As DataObjV322.CAbbrCollection, _
    '               ByVal intStartIndex As Integer) As Integer
    '--------------------------------------------------
    'Implements :データコレクションの移行
    'Variable   :sourceList     I/ - 移行元
    '           :destList       I/O- 移行先
    '           :intStartIndex  I/ - 開始index
    '--------------------------------------------------
    '2016.11.21 V4.1対応データ変換
    '==============================================
    Public Shared Function MoveCollection( _
               ByVal sourceList As DataObjV30.CAbbrCollection, _
               ByRef destList As DataObjV322.CAbbrCollection, _
               ByVal intStartIndex As Integer) As Integer

        ' Returns how many destination entries were overwritten. Example: the destination has 5
        ' entries and intStartIndex is 2. Entries 2 and 4 are flagged Add or Rewrite and entry 3
        ' has another flag, so editIndex becomes {2, 4}. If the source then yields three
        ' qualifying entries, the first two overwrite entries 2 and 4, the third is not written,
        ' and 2 is returned.
        Dim j As Integer
        ' Stays Nothing until the first target slot is found; the editCount check keeps it from
        ' being read while still Nothing.
        Dim editIndex() As Integer = Nothing
        Dim editCount As Integer = 0
        Dim setCount As Integer = 0
        ' Refers to the same collection as destList, so entries are changed in place and destList
        ' itself is not reassigned here.
        Dim dataList As DataObjV322.CAbbrCollection = destList

        ' The scan runs only when at least one destination entry lies at or after intStartIndex.
        ' Otherwise nothing is overwritten and 0 is returned.
        If intStartIndex <= dataList.Count - 1 Then
            '新SDKで更新された項目を抽出
            For j = intStartIndex To dataList.Count - 1
                ' Only destination entries flagged Add or Rewrite become target slots; entries
                ' from intStartIndex onward with any other flag are left untouched.
                Select Case dataList.Item(j).EditFlag
                    Case DataConvV322.CEnumDefine.EEditFlag.Add, DataConvV322.CEnumDefine.EEditFlag.Rewrite
                        'OK
                    Case Else
                        Continue For
                End Select
                ' ReDim Preserve enlarges the array to editCount + 1 elements and keeps the
                ' indices already stored, so editIndex holds slots in ascending order.
                ReDim Preserve editIndex(editCount)
                editIndex(editCount) = j
                editCount = editCount + 1
            Next
            ' With no target slots the source list is not walked at all and the result stays 0.
            If editCount > 0 Then
                '更新項目を上書き
                For Each source As DataObjV30.CAbbr In sourceList
                    ' Source entries flagged Add, Rewrite or DeletePermanent are candidates; an
                    ' entry with any other flag is skipped without using up a slot.
                    Select Case source.EditFlag
                        Case DataConvV30.CEnumDefine.EEditFlag.Add, DataConvV30.CEnumDefine.EEditFlag.Rewrite, DataConvV30.CEnumDefine.EEditFlag.DeletePermanent
                            'OK
                        Case Else
                            Continue For
                    End Select
                    ' The send-mode test comes after the flag test, so an entry with a qualifying
                    ' flag but a FAX, GROUP or UNKNOWN send mode also uses no slot.
                    If (IsEnableSendMode(source)) AndAlso setCount < editCount Then
                        ' Matching is by position: the nth qualifying source entry overwrites the
                        ' nth slot. If qualifying source entries outnumber the slots, the
                        ' entries beyond the last slot are not written.
                        ConvertItem(source, dataList.Item(editIndex(setCount)))
                        setCount = setCount + 1
                    End If
                Next
            End If
        End If
        ' setCount never exceeds editCount. It is 0 when intStartIndex lies past the last
        ' destination index, or when no slot or no source entry qualifies.
        Return setCount
    End Function

    '==============================================
    'Method     :Shared Function IsEnableSendMode(source As DataObjV30.CAbbr) As Boolean
    '--------------------------------------------------
    'Implements :IsEnableSendMode
    'Variable   :source   I/ - パラメータ
    '--------------------------------------------------
    '2016.11.21 V4.1対応データ変換
    '==============================================
    Private Shared Function IsEnableSendMode(source As DataObjV30.CAbbr) As Boolean

        ' The V30 entry reports its own send mode through WhatIsMySendMode. The three listed modes
        ' are rejected and any mode not listed here is accepted.
        Select Case (source.WhatIsMySendMode())
            Case DataConvV30.CEnumDefine.SendModeType.FAX, _
                 DataConvV30.CEnumDefine.SendModeType.GROUP, _
                 DataConvV30.CEnumDefine.SendModeType.UNKNOWN
                Return False
            Case Else
                Return True
        End Select

    End Function

    '==============================================
    'Method     :Public Shared Function ConvertItem(ByVal source As DataObjV30.CAbbr) _
    '           :           As DataObjV322.CAbbr
    '--------------------------------------------------
    'Implements :ConvertItem
    'Variable   :source   I/ - パラメータ
    '--------------------------------------------------
    '2016.11.21 V4.1対応データ変換
    '==============================================
    Public Shared Function ConvertItem(ByVal source As DataObjV30.CAbbr, ByRef dest As DataObjV322.CAbbr) As DataObjV322.CAbbr

        ' dest is ByRef, so a Nothing variable passed by the caller receives the new object as
        ' well as the return value. A non-null dest is filled in place and returned as the same
        ' object.
        If dest Is Nothing Then
            dest = New DataObjV322.CAbbr()
        End If

        ' Nested objects such as SendConfiguration, FaxConfiguration and their modes are assigned
        ' into, not created, so a passed or newly built dest must already hold them. ReferLicence
        ' is the only sub-object replaced here.
        With dest
            .AbbrNo = source.AbbrNo                                                             'Mandatory
            .Name = source.Name                                                                 'Mandatory
            .SearchKey = source.SearchKey                                                       'Mandatory
            .IsWellUse = source.IsWellUse                                                       'Mandatory
            .EnableCommunicationSetting = source.EnableCommunicationSetting
            ' ReferLicence is rebuilt on every call, so any licence settings already on dest are
            ' discarded. Only ReferPossibleLevel comes from the source; UseReferLicence and
            ' ReferGroupNo get fixed values.
            .ReferLicence = New DataObjV322.Parameter.CReferLicence()
            .ReferLicence.UseReferLicence = "Level"
            .ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel           'Mandatory
            .ReferLicence.ReferGroupNo = "0"
            With .SendConfiguration
                .SendGroup = source.SendConfiguration.SendGroup                                 'Mandatory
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
                .TargetAddressType = source.SendConfiguration.TargetAddressType                 'Mandatory
                With .AddressInfo
                    ' SendMode is copied as stored in the address info; the filtering in the other
                    ' methods has already happened before this copy.
                    .SendMode = source.SendConfiguration.AddressInfo.SendMode                   'Mandatory
                    With .EmailMode
                        .ToInfo = source.SendConfiguration.AddressInfo.EmailMode.ToInfo
                    End With
                    With .FtpServerMode
                        .User = source.SendConfiguration.AddressInfo.FtpServerMode.User
                        ' FTP and, below, SMB credentials are copied as they stand, with no
                        ' conversion.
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
                    ' These AbbrNo and GroupAbbrNo belong to AddressInfo and are set apart from
                    ' the entry's own AbbrNo assigned at the top.
                    .AbbrNo = source.SendConfiguration.AddressInfo.AbbrNo
                    .GroupAbbrNo = source.SendConfiguration.AddressInfo.GroupAbbrNo
                    With .WebDavMode
                    End With
                End With
            End With
            With .FaxConfiguration
                .NetworkFaxMode.Model = source.FaxConfiguration.NetworkFaxMode.Model        'Mandatory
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
                End With 'FaxCommonMode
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
                        ' Only the Ifax capability and resolution flags go through ChengeBoolean,
                        ' reading V30 fields without the Is prefix. Paper width and compression
                        ' flags copy directly between fields of the same name.
                        .IsIfaxCapability = ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.IfaxCapability) 'Mandatory
                        With .ResolutionCapability
                            .IsResol200_100 = ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_100) 'Mandatory
                            .IsResol200_200 = ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_200) 'Mandatory
                            .IsResol300_300 = ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol300_300) 'Mandatory
                            .IsResol400_400 = ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol400_400) 'Mandatory
                            .IsResol600_600 = ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol600_600) 'Mandatory
                        End With
                        With .PaperCapability
                            .IsFaxOriginalWidth1 = source.FaxConfiguration.IfaxMode.Capability.PaperCapability.IsFaxOriginalWidth1
                            .IsFaxOriginalWidth2 = source.FaxConfiguration.IfaxMode.Capability.PaperCapability.IsFaxOriginalWidth2
                            .IsFaxOriginalWidth3 = source.FaxConfiguration.IfaxMode.Capability.PaperCapability.IsFaxOriginalWidth3 'Mandatory
                        End With
                        With .Compression
                            .IsMh = source.FaxConfiguration.IfaxMode.Capability.Compression.IsMh               'Mandatory
                            .IsMr = source.FaxConfiguration.IfaxMode.Capability.Compression.IsMr               'Mandatory
                            .IsMmr = source.FaxConfiguration.IfaxMode.Capability.Compression.IsMmr             'Mandatory
                            .IsJbig = source.FaxConfiguration.IfaxMode.Capability.Compression.IsJbig
                        End With
                    End With 'Capability
                End With 'IfaxMode
            End With 'FaxConfiguration
            ' The edit flag is mapped by GetEditFlag because the V30 and V322 EEditFlag enums are
            ' separate types. When called from MoveCollection, this replaces the target entry's
            ' Add or Rewrite flag with one derived from the source entry.
            .EditFlag = GetEditFlag(source.EditFlag)
        End With 'dest
        ' This is the same object the caller's dest variable now refers to.
        Return dest
    End Function

End Class
End Namespace
