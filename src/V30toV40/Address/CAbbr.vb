' Converts V3.0 abbreviated-dial address entries into V4.0 data contract entries. CreateCollection
' builds a new V4.0 list. MoveCollection instead writes converted entries into slots of an
' existing V4.0 list that are flagged Updated or Deleted. Both filter each source entry through
' IsEnableSendMode and then call ConvertItem to copy the fields. ConvertItem either fills a new
' object or overwrites the one passed in, and it sets EditFlag last from the source's flag, so a
' reused slot takes on the V3.0 entry's edit state.
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common
Namespace V30toV40.Address
    Public Class CAbbr
        ''' <summary>
        ''' Builds a new V4.0 collection in source order and skips each entry whose send mode
        ''' IsEnableSendMode rejects (box, abbreviated and group modes). Passing Nothing as dest
        ''' makes ConvertItem allocate a new V4.0 object for each entry, so the result shares no
        ''' entry objects with any existing V4.0 list. An empty source gives an empty collection,
        ''' and the source entries are only read.
        ''' </summary>
        Public Overloads Shared Function CreateCollection(ByVal sourceList As v3.DataObjectV30.Device.Address.CAbbrCollection) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbrCollection

            Dim objList As v4.DataObjectV40.Device.Address.CAbbrCollection
            'Address_No 20230329 ADD START
            Dim objWorkList As New v4.DataObjectV40.Device.Address.CAbbrCollection
            For Each objItem As v3.DataObjectV30.Device.Address.CAbbr In sourceList
                ' Rejected entries are dropped rather than converted, so the result can be shorter
                ' than sourceList; for example, entries with Email, Box and Fax modes give a
                ' two-entry list.
                If CAbbr.IsEnableSendMode(objItem) Then
                    objWorkList.Add(ConvertItem(objItem, Nothing))
                End If
            Next
            objList = objWorkList
            'Address_No 20230329 ADD END
            Return objList
        End Function

        ''' <summary>
        ''' データコントラクト変換処理（V30 to V40）再セット
        ''' </summary>
        ''' <param name="sourceList">[in]変換元リスト</param>
        ''' <param name="destList">[in/out]変換先リスト</param>
        ''' <param name="intStartIndex">[in]変換開始位置</param>
        ''' <returns>変換数</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function MoveCollection(ByVal sourceList As v3.DataObjectV30.Device.Address.CAbbrCollection, ByRef destList As v4.DataObjectV40.Device.Address.CAbbrCollection, ByVal intStartIndex As Integer) As Integer

            ' 再セット配列を確保
            Dim intIDX() As Integer = Nothing
            ' intIDX collects the indexes of reusable slots in destList and intIDXCount counts
            ' them. intIDXIX points to the next slot to fill and also becomes the return value.
            Dim intIDXCount As Integer = 0
            Dim intIDXIX As Integer = 0

            '更新・削除対象データのレコード位置を検索
            With destList
                ' A start index past the last element skips all work and returns 0. intStartIndex
                ' is used directly as an index, so it must not be negative.
                If intStartIndex <= (.Count - 1) Then
                    For intLoop As Integer = intStartIndex To (.Count - 1)
                        ' Only slots whose V4.0 EditFlag is Updated or Deleted can be reused;
                        ' slots with any other flag are never overwritten here.
                        Select Case .Item(intLoop).EditFlag
                            Case CEnumDefine.EEditFlag.Updated, CEnumDefine.EEditFlag.Deleted
                                ' ReDim Preserve grows the array by one element per match and
                                ' keeps the indexes already stored; the first ReDim turns the
                                ' initial Nothing into a one-element array.
                                ReDim Preserve intIDX(intIDXCount)
                                intIDX(intIDXCount) = intLoop
                                intIDXCount += 1
                        End Select
                    Next
                    ' 再セット対象があれば処理する
                    If intIDXCount > 0 Then
                        ' 再セット対象の変換処理
                        For Each obj As v3.DataObjectV30.Device.Address.CAbbr In sourceList
                            ' Source entries flagged Add, Deleted or Updated take slots in source
                            ' order; entries with any other flag are passed over without using a
                            ' slot.
                            Select Case obj.EditFlag
                                Case v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Add, _
                                     v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Deleted, _
                                     v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Updated
                                    'Address_No 20230329 ADD START
                                    If IsEnableSendMode(obj) Then
                                        ' The slot is not Nothing, so ConvertItem overwrites that
                                        ' existing V4.0 entry, including its EditFlag, instead of
                                        ' adding one. Qualifying entries beyond the collected slots
                                        ' are not written.
                                        If intIDXIX >= intIDXCount Then Exit For
                                        ' Slots are filled in ascending index order. Example:
                                        ' destList has 5 items and intStartIndex is 2, and the
                                        ' items at 2..4 are flagged Updated, another flag, and
                                        ' Deleted, so intIDX = {2, 4}. Source entries Add/Email,
                                        ' Updated/Box and Deleted/Fax then put the Email entry
                                        ' into slot 2, skip the Box entry and put the Fax entry
                                        ' into slot 4, returning 2.
                                        ConvertItem(obj, .Item(intIDX(intIDXIX)))
                                        intIDXIX += 1
                                    End If
                                    'Address_No 20230329 ADD END
                            End Select
                        Next
                    End If
                End If
            End With

            ' Returns the number of slots actually overwritten, from 0 up to intIDXCount; slots
            ' left unfilled keep their previous contents and EditFlag.
            Return intIDXIX

        End Function

        ''' <summary>
        ''' 送信モードが有効設定できる情報か？
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks>
        ''' </remarks>
        Private Shared Function IsEnableSendMode(ByVal source As v3.DataObjectV30.Device.Address.CAbbr) As Boolean
            ' Box, abbreviated-number and group destinations return False, and only these three
            ' are excluded. The listed server, fax and e-mail modes return True.
            Select Case source.WhatIsMySendMode
                Case _
                    v3.DataObjectV30.Device.Common.CEnumDefine.SendModeType.BoxMode, _
                    v3.DataObjectV30.Device.Common.CEnumDefine.SendModeType.AbbrMode, _
                    v3.DataObjectV30.Device.Common.CEnumDefine.SendModeType.GroupMode    'BOXは新V4から設定不可
                    Return False

                Case _
                    v3.DataObjectV30.Device.Common.CEnumDefine.SendModeType.SmbMode, _
                    v3.DataObjectV30.Device.Common.CEnumDefine.SendModeType.FtpServerMode, _
                    v3.DataObjectV30.Device.Common.CEnumDefine.SendModeType.SipFaxMode, _
                    v3.DataObjectV30.Device.Common.CEnumDefine.SendModeType.IPAddressFaxMode, _
                    v3.DataObjectV30.Device.Common.CEnumDefine.SendModeType.IfaxMode, _
                    v3.DataObjectV30.Device.Common.CEnumDefine.SendModeType.FaxMode, _
                    v3.DataObjectV30.Device.Common.CEnumDefine.SendModeType.EmailMode
                    Return True
            End Select

            ' Values matched by neither Case end here and also count as convertible.
            Return True
        End Function

        ''' <summary>
        ''' データコントラクト変換処理（V30 to V40）
        ''' </summary>
        ''' <param name="source">[in]変換元</param>
        ''' <param name="dest">[in/out]変換先</param>
        ''' <returns>変換済のデータコントラクト</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function ConvertItem(ByVal source As v3.DataObjectV30.Device.Address.CAbbr, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbr) As bt.psa.v4.DataObjectV40.Device.Address.CAbbr

            ' When dest is Nothing, a new V4.0 object is created and, because dest is ByRef, the
            ' caller's variable is set to it. Otherwise the given object is updated in place,
            ' field by field.
            If dest Is Nothing Then
                dest = New bt.psa.v4.DataObjectV40.Device.Address.CAbbr
            End If

            With dest
                .AbbrNo = source.AbbrNo
                .Name = source.Name
                .SearchKey = source.SearchKey
                .IsWellUse = source.IsWellUse
                .EnableCommunicationSetting = source.EnableCommunicationSetting
                ' ReferLicence is always replaced by a new object, so whatever dest held there is
                ' discarded. Only the reference level comes from the source; the usage mode is
                ' fixed to "Level" and the group number to "0".
                .ReferLicence = New bt.psa.v4.DataObjectV40.Device.Address.Parameter.CReferLicence
                .ReferLicence.UseReferLicence = "Level"
                .ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
                .ReferLicence.ReferGroupNo = "0"
                ' Unlike ReferLicence, SendConfiguration, FaxConfiguration and their nested parts
                ' are not created here; they must already exist on dest, and only their fields are
                ' assigned.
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
                        ' ConvertItem itself does no send-mode filtering, so a direct call
                        ' converts an entry of any mode, including the box, abbreviated and group
                        ' fields below.
                        .SendMode = source.SendConfiguration.AddressInfo.SendMode
                        With .EmailMode
                            .ToInfo = source.SendConfiguration.AddressInfo.EmailMode.ToInfo
                        End With
                        ' The settings of every mode are copied whichever SendMode is selected, so
                        ' the stored values of inactive modes carry over too.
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
                        With .WebDavMode
                        End With
                    End With
                End With
                ' NetworkFaxMode.Model is the only network-fax field copied.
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
                    With .IfaxMode
                        With .Capability
                            ' Capability and resolution values pass through CCommon.ChengeBoolean
                            ' before assignment, whereas the paper and compression flags below are
                            ' assigned directly as stored.
                            .IsIfaxCapability = _
                                Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.IfaxCapability)
                            With .ResolutionCapability
                                .IsResol200_100 = _
                                    Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_100)
                                .IsResol200_200 = _
                                    Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_200)
                                .IsResol300_300 = _
                                    Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol300_300)
                                .IsResol400_400 = _
                                    Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol400_400)
                                .IsResol600_600 = _
                                    Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol600_600)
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
                ' EditFlag is mapped from the V3.0 enum to the V4.0 one through
                ' CCommon.GetEditFlag. In MoveCollection this replaces the slot's Updated or
                ' Deleted flag with the source entry's state.
                .EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)
            End With

            ' Returns the same object now held in dest, so callers can use either the return value
            ' or the ByRef argument.
            Return dest

        End Function

    End Class
End Namespace
