' Converts abbreviated-address entries from the V30 data objects into V401 ones. CreateCollection
' builds a new V401 collection from every source entry whose send mode is usable. MoveCollection
' overwrites existing destination entries at or after a start index, but only those flagged Added
' or Modified, filling them in order from the usable source entries. Both methods filter with
' IsEnableSendMode and copy fields through ConvertItem. ConvertItem either fills a destination it
' is given or allocates one, and it maps the edit flag through CCommon.GetEditFlag.
Imports DRADEVIO.bt.psa.v4

Namespace V30toV401.Address
Public Class CAbbr

#Region "CreateCollection"
    ''' <summary>
    ''' Source entries whose send mode is Invalid, Unknown or NotUse are dropped, so the result can
    ''' hold fewer items than sourceList. The source edit flag plays no part in the selection here.
    ''' An empty source gives an empty collection.
    ''' </summary>
    Public Shared Function CreateCollection(ByVal sourceList As v3.DataObjectV30.Device.Address.CAbbrCollection) As v4.DataObjectV401.Device.Address.CAbbrCollection
        Dim destList As New v4.DataObjectV401.Device.Address.CAbbrCollection
        Dim source As v3.DataObjectV30.Device.Address.CAbbr

        For Each source In sourceList
            If IsEnableSendMode(source) = False Then
                Continue For
            End If
            ' Passing Nothing makes ConvertItem allocate a fresh V401 object for each kept entry,
            ' so no destination object is shared between items.
            destList.Add(ConvertItem(source, Nothing))
        Next
        CreateCollection = destList
    End Function
#End Region

#Region "MoveCollection"
    '--------------------------------------------------------------------------------------------------------
    'MoveCollection
    '  変換元状態から、変換先の特定範囲(Index以降)に情報を移行します。
    '  変換先の特定位置に情報を移行する際、
    '  追加だったものは更新に、更新だったものは無視し移行を行います。
    'Parameter
    '  sourceList : V30アドレス帳データ
    ' ByRef destList : V40アドレス帳データ(移行先)
    '  intStartIndex : 移行個所の開始位置(destListのIndex)
    '　Return：移行されたアイテムの個数
    '--------------------------------------------------------------------------------------------------------
    Public Shared Shadows Function MoveCollection(ByVal sourceList As v3.DataObjectV30.Device.Address.CAbbrCollection, _
            ByRef destList As v4.DataObjectV401.Device.Address.CAbbrCollection, _
            ByVal intStartIndex As Integer) As Integer

        ' iLoop_Idx walks the destination from intStartIndex to its last index while flagged slots
        ' are collected.
        Dim iLoop_Idx As Integer
        ' Stays Nothing until the first match; the UpdateCount > 0 check keeps it from being read
        ' in that state.
        Dim updateIndices() As Integer
        ' Serves both as the number of collected destination slots and as the next free position
        ' in updateIndices.
        Dim UpdateCount As Integer
        ' Counts the conversions done so far and also selects which collected slot the next usable
        ' source entry fills.
        Dim UpdateConvertCount As Integer
        Dim source As v3.DataObjectV30.Device.Address.CAbbr

        'Initialize
        UpdateCount = 0
        UpdateConvertCount = 0

        '指定開始位置を調べて、更新行を調べる
        With destList
            ' Scanning happens only when intStartIndex is at most the last index. Otherwise nothing
            ' is collected and 0 is returned. For example, with Count = 5, a start of 3 scans
            ' indices 3 and 4, and a start of 4 scans index 4 only.
            If intStartIndex <= .Count - 1 Then
                For iLoop_Idx = intStartIndex To .Count - 1
                    ' Only destination entries flagged Modified or Added become targets, and any
                    ' other flag leaves the entry untouched. For example, with Count = 5, start 2
                    ' and flags Added, NotEdited, Modified at indices 2 to 4, updateIndices
                    ' becomes {2, 4} and UpdateCount becomes 2.
                    Select Case destList(iLoop_Idx).EditFlag
                        Case v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Modified _
                                , v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Added

                            ' The upper bound UpdateCount gives the array UpdateCount + 1
                            ' elements, so each match grows it by one and Preserve keeps the
                            ' indices already stored.
                            ReDim Preserve updateIndices(UpdateCount)
                            updateIndices(UpdateCount) = iLoop_Idx
                            UpdateCount += 1

                    End Select
                Next

                'UpdateCount >0 の場合、移行先の特定データの更新を続ける
                If UpdateCount > 0 Then
                    ' Source entries are paired in list order with the collected slots. Continuing
                    ' the example, take sources A (NotUse), B, C and D: A is skipped, B fills
                    ' index 2, C fills index 4, then D hits the limit check, and 2 is returned.
                    For Each source In sourceList
                        ' A source entry with any edit flag other than the three listed is skipped
                        ' without using up a destination slot.
                        Select Case source.EditFlag
                            Case v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.NotEdited _
                                    , v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Modified _
                                    , v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Added
                                ' An unusable send mode also skips the entry without using up a
                                ' slot, the same rule CreateCollection applies.
                                If IsEnableSendMode(source) = False Then
                                    Continue For
                                End If
                                ' This limit check runs after the send-mode filter, so only a
                                ' usable entry can end the loop. If the usable sources run out
                                ' first, fewer than UpdateCount slots are overwritten and the
                                ' later ones keep their old contents.
                                If UpdateConvertCount >= UpdateCount Then
                                    Exit For
                                End If
                                'Save
                                ConvertItem(source, destList(updateIndices(UpdateConvertCount)))
                                UpdateConvertCount += 1
                        End Select
                    Next

                End If
            End If
        End With

        ' The result is the number of destination entries actually overwritten. It is 0 when
        ' intStartIndex is past the end or when no entry from there onward is flagged Added or
        ' Modified.
        MoveCollection = UpdateConvertCount
    End Function
#End Region

    ''' <summary>
    ''' Returns False for the Invalid, Unknown and NotUse send modes and True for any other value.
    ''' Both collection methods use it to skip entries.
    ''' </summary>
    Private Shared Function IsEnableSendMode(source As v3.DataObjectV30.Device.Address.CAbbr) As Boolean
        Select Case source.WhatIsMySendMode
            Case v3.DataObjectV30.Device.Common.CEnumDefine.SendModeType.Invalid, _
                v3.DataObjectV30.Device.Common.CEnumDefine.SendModeType.Unknown, _
                v3.DataObjectV30.Device.Common.CEnumDefine.SendModeType.NotUse
                Return False
            Case Else
                Return True
        End Select
    End Function


    ''' <summary>
    ''' When dest is Nothing, a new object is created and, because dest is ByRef, assigned back to
    ''' the caller's variable as well as returned. Otherwise the fields of the given object are
    ''' overwritten. Nested sections such as SendConfiguration and FaxConfiguration are written into
    ''' whatever objects dest already holds. ReferLicence is the only section that is replaced.
    ''' </summary>
    Public Overloads Shared Function ConvertItem(ByVal source As v3.DataObjectV30.Device.Address.CAbbr, _
         ByRef dest As v4.DataObjectV401.Device.Address.CAbbr) As v4.DataObjectV401.Device.Address.CAbbr

        If dest Is Nothing Then
            dest = New v4.DataObjectV401.Device.Address.CAbbr
        End If

        With dest
            .AbbrNo = source.AbbrNo
            .Name = source.Name
            .SearchKey = source.SearchKey
            .IsWellUse = source.IsWellUse
            .EnableCommunicationSetting = source.EnableCommunicationSetting

            ' A fresh ReferLicence replaces any existing one on dest, so earlier values there are
            ' lost. Only ReferPossibleLevel comes from the source; the use mode is fixed to
            ' "Level" and the group number to "0".
            .ReferLicence = New v4.DataObjectV401.Device.Address.Parameter.CReferLicence
            .ReferLicence.UseReferLicence = "Level"
            .ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
            .ReferLicence.ReferGroupNo = "0"

            ' Send settings are copied field by field with no conversion, including the FTP and
            ' SMB credentials and the per-destination address details.
            With .SendConfiguration
                .SendGroup = source.SendConfiguration.SendGroup

                'NotificationMode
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

                'AddressInfo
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

                    With .WebDavMode
                    End With
                End With
            End With

            ' Fax settings are likewise copied one to one, apart from the Ifax capability and
            ' resolution flags further down.
            With .FaxConfiguration
                'NetworkFaxMode
                .NetworkFaxMode.Model = source.FaxConfiguration.NetworkFaxMode.Model

                'FaxCommonMode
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

                'FaxSendMode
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

                'IfaxMode
                With .IfaxMode
                    'Capability

                    With .Capability
                        ' The capability flag and the five resolution flags pass through
                        ' CCommon.ChengeBoolean before assignment. The paper-width and compression
                        ' flags below are copied directly.
                        .IsIfaxCapability = v4.DataConvertV401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.IfaxCapability)

                        With .ResolutionCapability
                            .IsResol200_100 = v4.DataConvertV401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_100)
                            .IsResol200_200 = v4.DataConvertV401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_200)
                            .IsResol300_300 = v4.DataConvertV401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol300_300)
                            .IsResol400_400 = v4.DataConvertV401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol400_400)
                            .IsResol600_600 = v4.DataConvertV401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol600_600)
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

            '共通部分のコンバート
            .EditFlag = v4.DataConvertV401.UnityToUnity.V30toV401.Common.CCommon.GetEditFlag(source.EditFlag)

        End With

        ' The value returned is the same reference as dest, whether it was supplied or created
        ' above.
        ConvertItem = dest
    End Function

End Class

End Namespace
