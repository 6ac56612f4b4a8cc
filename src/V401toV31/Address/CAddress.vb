' Converts address-book entries (abbreviated numbers, group entries and program keys) from the
' 4.0.1 data objects into new 3.1 data objects. CAbbr has two routes. The first is
' CreateCollection, or MoveCollection, then ConvertItem: it drops entries whose send mode
' IsEnableSendMode rejects and copies fields one by one. The second is Convert: it copies every
' entry by reflection onto a defaulted object. MoveCollection writes converted entries into
' existing destination slots flagged Modify or Delete instead of appending them. Every converted
' item ends with its edit flag mapped through CCommon.GetEditFlag. All methods are Shared and keep
' no state between calls.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V401toV31.Common
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address

Namespace V401toV31.Address
''' <summary>
''' Holds the conversion routines for abbreviated-number entries, the only type here whose items can
''' be filtered by send mode or written into existing destination slots.
''' </summary>
Public Class CAbbr

    ''' <summary>
    ''' create collection for V3.1 Item
    ''' </summary>
    ''' <param name="sourceList">Source Collection</param>
    ''' <returns>Convert Collection</returns>
    ''' <remarks>
    ''' Created 2013/01/17
    ''' Modified 2013/02/06
    ''' <br>Note       : rebuild</br>
    ''' </remarks>
    Public Overloads Shared Function CreateCollection(ByVal sourceList As CAbbrCollection) As v3.DataObjectV31.Device.Address.CAbbrCollection
        ' A fresh 3.1 collection, so its size equals the number of sources that pass the send-mode
        ' filter, not the source count.
        Dim list As New v3.DataObjectV31.Device.Address.CAbbrCollection

        ' Passing Nothing as dest makes ConvertItem build a new object, so each added item is
        ' independent of any existing collection.
        For Each source As DataObjectV401.Device.Address.CAbbr In sourceList
            ' skip send modes that V3.1 does not have
            If IsEnableSendMode(source) Then
                'create Item
                list.Add(ConvertItem(source, Nothing))
            End If
        Next

        ' return value
        CreateCollection = list
    End Function

    ''' <summary>
    ''' MoveCollection
    ''' </summary>
    ''' <param name="sourceList">source collection</param>
    ''' <param name="destList">dest collection</param>
    ''' <param name="intStartIndex">change start index</param>
    ''' <returns>change index </returns>
    ''' <remarks>
    ''' Created 2013/02/06
    ''' </remarks>
    Public Shared Function MoveCollection(ByVal sourceList As CAbbrCollection, _
                                          ByRef destList As v3.DataObjectV31.Device.Address.CAbbrCollection, _
                                          ByVal intStartIndex As Integer) As Integer

        ' Walks destList from intStartIndex to its last index while collecting reusable slot
        ' indexes.
        Dim intDestIndex As Integer
        ' Counts slots already filled; its final value is the method's result.
        Dim intIdx As Integer
        ' Number of reusable slots found, which is also the used length of intChange.
        Dim intCount As Integer
        ' Starts as Nothing and grows one element per slot through ReDim Preserve, so it stays
        ' Nothing when no slot qualifies.
        Dim intChange() As Integer = Nothing

        intCount = 0
        intIdx = 0

        ' When intStartIndex is past the last index, nothing is scanned and 0 is returned.
        If Not (intStartIndex >= destList.Count) Then

            ' Items are changed in place through the existing destList objects, so the caller sees
            ' the results without destList being reassigned.
            With destList
                ' get change index
                For intDestIndex = intStartIndex To (.Count - 1)
                    ' Only destination items flagged Modify or Delete count as slots to overwrite;
                    ' items with any other flag are never touched.
                    Select Case .Item(intDestIndex).EditFlag
                        Case v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Modify, _
                            v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Delete

                            ' array add
                            ReDim Preserve intChange(intCount)
                            ' Slot indexes are stored in ascending order, so sources are written
                            ' front to back in the scan range.
                            intChange(intCount) = intDestIndex
                            intCount = intCount + 1
                    End Select
                Next

                ' With no Modify or Delete slot in range, no source is converted and the result is
                ' 0.
                If intCount > 0 Then

                    ' change content 
                    For Each source As DataObjectV401.Device.Address.CAbbr In sourceList
                        ' Source items carrying an edit flag other than these three are skipped
                        ' and do not use a slot.
                        Select Case source.EditFlag
                            Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.NoEdit, _
                                DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Create, _
                                DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Modify
                                If IsEnableSendMode(source) AndAlso intIdx < intCount Then
                                    ' Slots are used in order. intChange holds exactly intCount
                                    ' indexes, so eligible sources beyond the slots are not
                                    ' written. The slot is not Nothing, so ConvertItem fills that
                                    ' object in place and replaces its edit flag with the source's
                                    ' mapped flag.
                                    ConvertItem(source, .Item(intChange(intIdx)))
                                    ' Worked case: slots at indexes 2 and 4, sources A (Create,
                                    ' email), C (Modify, none) and D (NoEdit, ftp_single). A fills
                                    ' 2, C fails the send-mode check, D fills 4, and the result is
                                    ' 2.
                                    intIdx = intIdx + 1
                                End If
                        End Select
                    Next

                End If

            End With

        End If

        ' set return value
        MoveCollection = intIdx

    End Function

    ''' <summary>
    ''' is enable send mode 
    ''' </summary>
    ''' <param name="source">unity 4.0.1</param>
    ''' <returns>send mode true:enable mode false:disable mode</returns>
    ''' <remarks>
    ''' Created 2013/02/19
    ''' </remarks>
    Private Shared Function IsEnableSendMode(ByVal source As DataObjectV401.Device.Address.CAbbr) As Boolean
        ' The send mode comes from the source item's own WhatIsMySendMode, so the decision depends
        ' only on that one value.
        Select Case source.WhatIsMySendMode()
            Case DataObjectV401.Device.Common.CEnumDefine.SendModeType.copy_to_file, _
                DataObjectV401.Device.Common.CEnumDefine.SendModeType.none, _
                DataObjectV401.Device.Common.CEnumDefine.SendModeType.copy_to_file_box
                ' These modes are left out of 3.1 output by both CreateCollection and
                ' MoveCollection.
                IsEnableSendMode = False
                'Create Start 2013/03/25
            Case DataObjectV401.Device.Common.CEnumDefine.SendModeType.file_to_ref
                ' file_to_ref is rejected in the same way as the three modes above.
                IsEnableSendMode = False
                'Create End 2013/03/25

            Case DataObjectV401.Device.Common.CEnumDefine.SendModeType.channel, _
                 DataObjectV401.Device.Common.CEnumDefine.SendModeType.Applications, _
                 DataObjectV401.Device.Common.CEnumDefine.SendModeType.NeedReleaseBox, _
                 DataObjectV401.Device.Common.CEnumDefine.SendModeType.email, _
                 DataObjectV401.Device.Common.CEnumDefine.SendModeType.ftp_single, _
                 DataObjectV401.Device.Common.CEnumDefine.SendModeType.smb_single, _
                 DataObjectV401.Device.Common.CEnumDefine.SendModeType.fax_tel, _
                 DataObjectV401.Device.Common.CEnumDefine.SendModeType.fax_single, _
                 DataObjectV401.Device.Common.CEnumDefine.SendModeType.ifax_single, _
                 DataObjectV401.Device.Common.CEnumDefine.SendModeType.win_server_smb, _
                 DataObjectV401.Device.Common.CEnumDefine.SendModeType.win_server_ftp, _
                 DataObjectV401.Device.Common.CEnumDefine.SendModeType.dsp_scan_to_embed, _
                 DataObjectV401.Device.Common.CEnumDefine.SendModeType.dsp_scan_to_email
                ' These modes are accepted explicitly.
                IsEnableSendMode = True

            Case Else
                ' Any mode not named above is accepted too, so only copy_to_file, none,
                ' copy_to_file_box and file_to_ref return False.
                IsEnableSendMode = True

        End Select

    End Function

    ''' <summary>
    ''' convert Item
    ''' </summary>
    ''' <param name="source">source Item</param>
    ''' <param name="dest">dest Item</param>
    ''' <returns>create Item</returns>
    ''' <remarks>
    ''' Created 2013/02/04
    ''' <br>Note       : rebuild</br>
    ''' Modified 2013/02/06
    ''' <br>Note       : Change   Function</br>
    ''' Modified 2013/06/12
    ''' </remarks>
    Public Shared Function ConvertItem(ByVal source As DataObjectV401.Device.Address.CAbbr, ByRef dest As v3.DataObjectV31.Device.Address.CAbbr) As v3.DataObjectV31.Device.Address.CAbbr

        ' With a Nothing dest a new object is created and returned through both the ByRef argument
        ' and the return value. With an existing dest, its unmapped members keep their current
        ' values.
        If dest Is Nothing Then
            dest = New v3.DataObjectV31.Device.Address.CAbbr
        End If

        With dest
            .AbbrNo = source.AbbrNo
            .Name = source.Name
            .SearchKey = source.SearchKey
            .IsWellUse = source.IsWellUse
            .EnableCommunicationSetting = source.EnableCommunicationSetting

            ' Add Start 2013/06/12
            .ReferLicence = New v3.DataObjectV31.Device.Address.Parameter.CReferLicence()
            ' ReferLicence is replaced by a new object rather than copied. The use setting is
            ' fixed to "Level" and the group number to "0", and only the possible level comes from
            ' the source.
            .ReferLicence.UseReferLicence = "Level"
            .ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
            .ReferLicence.ReferGroupNo = "0"
            ' Add End 2013/06/12
            With .SendConfiguration
                ' The send configuration is copied member by member, so a member that exists in
                ' 4.0.1 but is not named here does not reach the 3.1 item.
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

                ' The target type and the per-protocol blocks below are copied regardless of the
                ' entry's send mode, so every mode block is carried over.
                .TargetAddressType = source.SendConfiguration.TargetAddressType
                With .AddressInfo
                    .SendMode = source.SendConfiguration.AddressInfo.SendMode
                    With .EmailMode
                        .ToInfo = source.SendConfiguration.AddressInfo.EmailMode.ToInfo
                    End With

                    ' FTP connection values, including credentials, are copied unchanged.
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
                    'Create Start 2013/03/25
                    With .SipFaxMode
                        .PhoneNumber = source.SendConfiguration.AddressInfo.SipFaxMode.PhoneNumber
                    End With
                    'Create End 2013/03/25

                    'Create Start 2013/03/25
                    With .IPAddressFaxMode
                        .Host = source.SendConfiguration.AddressInfo.IPAddressFaxMode.Host
                        .PortNo = source.SendConfiguration.AddressInfo.IPAddressFaxMode.PortNo
                    End With
                    'Create End 2013/03/25

                    .AbbrNo = source.SendConfiguration.AddressInfo.AbbrNo
                    .GroupAbbrNo = source.SendConfiguration.AddressInfo.GroupAbbrNo

                    ' The S/MIME fields are assigned directly on the existing SmimeSetting object
                    ' of the destination address info.
                    .SmimeSetting.AddressNo = source.SendConfiguration.AddressInfo.SmimeSetting.AddressNo
                    .SmimeSetting.AddressType = source.SendConfiguration.AddressInfo.SmimeSetting.AddressType
                    .SmimeSetting.CertSize = source.SendConfiguration.AddressInfo.SmimeSetting.CertSize
                    .SmimeSetting.CertData = source.SendConfiguration.AddressInfo.SmimeSetting.CertData
                    .SmimeData = source.SendConfiguration.AddressInfo.SmimeData
                End With
            End With

            With .FaxConfiguration
                ' The fax settings follow the same member-by-member pattern; only the names listed
                ' are transferred.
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
                            ' The 4.0.1 resolution values are strings while 3.1 expects Booleans,
                            ' so each passes through ChengeBoolean. An empty string gives False.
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

            ' The edit flag is set last, after all data, so a dest reused by MoveCollection ends
            ' up with the source's mapped flag instead of its former Modify or Delete.
            .EditFlag = CCommon.GetEditFlag(source.EditFlag)

        End With

        ' The same reference that the ByRef dest now holds is returned.
        Return dest

    End Function
    ''' <summary>
    ''' 文字列をBooleanへ変換する
    ''' </summary>
    ''' <param name="strParam">文字列</param>
    ''' <returns>True or False</returns>
    ''' <remarks>
    ''' Created 2012/02/16
    ''' </remarks>
    Private Shared Function ChengeBoolean(ByVal strParam As String) As Boolean

        ' In Visual Basic a Nothing string also equals "", so Nothing yields False instead of
        ' reaching CBool.
        If strParam = "" Then
            Return False
        Else
            ' CBool accepts "True" or "False" in any letter case, and numeric text where "0" gives
            ' False and other numbers give True. Any other text raises InvalidCastException.
            Return CBool(strParam)
        End If


    End Function

    ''' <summary>
    ''' create collection 
    ''' </summary>
    ''' <param name="sourceList">source collection</param>
    ''' <returns>dest collection</returns>
    ''' <remarks>
    ''' Created 2013/01/17
    ''' </remarks>
    Public Overloads Shared Function Convert(ByVal sourceList As CAbbrCollection) As v3.DataObjectV31.Device.Address.CAbbrCollection
        ' Unlike CreateCollection, no send-mode filter is applied, so every source item produces
        ' one item in the same order.
        Dim list As New v3.DataObjectV31.Device.Address.CAbbrCollection

        ' Each source goes through the single-item Convert, which uses reflection rather than
        ' ConvertItem's explicit mapping.
        For Each source As DataObjectV401.Device.Address.CAbbr In sourceList
            list.Add(Convert(source))

        Next

        Return list
    End Function

    ''' <summary>
    ''' create Item
    ''' </summary>
    ''' <param name="source">source Item</param>
    ''' <returns>dest Item</returns>
    ''' <remarks>
    ''' Created 2013/01/17
    ''' </remarks>
    Public Overloads Shared Function Convert(ByVal source As DataObjectV401.Device.Address.CAbbr) As v3.DataObjectV31.Device.Address.CAbbr
        Dim dest As New v3.DataObjectV31.Device.Address.CAbbr

        ' Defaults are applied first, so any member that the reflection transfer does not assign
        ' keeps its 3.1 default.
        dest.SetDefault(True)
        ' The reflection copy runs before the edit flag is assigned, so a value it may write into
        ' EditFlag is overridden on the next statement.
        CTransferByReflection.Transfer(source, CObj(dest))

        ' edit flag
        dest.EditFlag = CCommon.GetEditFlag(source.EditFlag)

        ' A new object is returned on each call; no existing destination is reused.
        Return dest
    End Function

End Class

''' <summary>
''' Converts group entries with explicit assignments, one 3.1 item for each source in order, with no
''' filtering.
''' </summary>
Public Class CGroupAbbr

    ''' <summary>
    ''' create collection 
    ''' </summary>
    ''' <param name="sourceList">source collection</param>
    ''' <returns>dest collection</returns>
    ''' <remarks>
    ''' Created 2013/01/17
    ''' </remarks>
    Public Shared Function Convert(ByVal sourceList As CGroupAbbrCollection) As v3.DataObjectV31.Device.Address.CGroupAbbrCollection
        ' The collection keeps the source order.
        Dim list As New v3.DataObjectV31.Device.Address.CGroupAbbrCollection

        For Each source As DataObjectV401.Device.Address.CGroupAbbr In sourceList
            list.Add(Convert(source))
        Next

        Return list
    End Function

    ''' <summary>
    ''' create Item
    ''' </summary>
    ''' <param name="source">source Item</param>
    ''' <returns>dest Item</returns>
    ''' <remarks>
    ''' Created 2013/01/17
    ''' </remarks>
    Public Shared Function Convert(ByVal source As DataObjectV401.Device.Address.CGroupAbbr) As v3.DataObjectV31.Device.Address.CGroupAbbr
        Dim dest As New v3.DataObjectV31.Device.Address.CGroupAbbr

        ' Defaults are set before the explicit copies, so members not assigned below keep their
        ' 3.1 default values.
        dest.SetDefault(True)
        ' Setting of value for item
        dest.GroupAbbrNo = source.GroupAbbrNo
        dest.Name = source.Name
        dest.SendGroup = source.SendGroup

        ' A new list replaces the default one, and each member number string is added in source
        ' order, so the two lists do not share a list object.
        dest.AbbrNoList = New v3.DataObjectV31.Device.Address.Parameter.CAbbrNoList
        For Each strAbbrNo As String In source.AbbrNoList
            dest.AbbrNoList.Add(strAbbrNo)
        Next

        dest.Model = source.Model
        ' Unlike CAbbr.ConvertItem, all three licence values, including the group number and the
        ' use setting, are taken from the source.
        dest.ReferLicence.ReferGroupNo = source.ReferLicence.ReferGroupNo
        dest.ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
        dest.ReferLicence.UseReferLicence = source.ReferLicence.UseReferLicence

        ' edit flag
        dest.EditFlag = CCommon.GetEditFlag(source.EditFlag)

        Return dest
    End Function

End Class

''' <summary>
''' Converts program keys the same way as CAbbr.Convert: defaults first, a reflection copy, then the
''' mapped edit flag.
''' </summary>
Public Class CProgramKey

    ''' <summary>
    ''' create collection 
    ''' </summary>
    ''' <param name="sourceList">source collection</param>
    ''' <returns>dest collection</returns>
    ''' <remarks>
    ''' Created 2013/01/17
    ''' </remarks>
    Public Shared Function Convert(ByVal sourceList As CProgramKeyCollection) As v3.DataObjectV31.Device.Address.CProgramKeyCollection
        Dim list As New v3.DataObjectV31.Device.Address.CProgramKeyCollection

        For Each source As DataObjectV401.Device.Address.CProgramKey In sourceList
            list.Add(Convert(source))
        Next

        Return list
    End Function

    ''' <summary>
    ''' create Item
    ''' </summary>
    ''' <param name="source">source Item</param>
    ''' <returns>dest Item</returns>
    ''' <remarks>
    ''' Created 2013/01/17
    ''' </remarks>
    Public Shared Function Convert(ByVal source As DataObjectV401.Device.Address.CProgramKey) As v3.DataObjectV31.Device.Address.CProgramKey
        Dim dest As New v3.DataObjectV31.Device.Address.CProgramKey

        dest.SetDefault(True)
        ' Defaults are set before the transfer, so values it leaves unassigned stay at their 3.1
        ' defaults, and EditFlag is overwritten afterwards.
        CTransferByReflection.Transfer(source, CObj(dest))

        ' edit flag
        dest.EditFlag = CCommon.GetEditFlag(source.EditFlag)

        Return dest

    End Function

End Class
End Namespace
