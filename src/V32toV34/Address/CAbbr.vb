' Converts address-book abbreviation entries from the V32 data model into the V34 model.
' CreateCollection builds a new V34 collection, while MoveCollection writes into existing
' destination entries at or after a start index whose edit flag is DELETE or ADD_REQUEST. Both run
' each source entry through IsEnableSendMode and pass the entries that survive to ConvertItem.
' ConvertItem copies fields one by one, gives refer-licence values with no V32 counterpart fixed
' values, passes the Ifax capability values through CCommon.ChengeBoolean and maps the edit flag
' through CCommon.GetEditFlag. MoveCollection returns the number of destination entries it filled.
Imports DRADEVIO.bt.psa.v4.DataObjectV34
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.Parameter
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V32toV34.Common
Namespace V32toV34.Address

    Public Class CAbbr

        ''' <summary>
        ''' CAbbrCollectionに変換する
        ''' </summary>
        ''' <param name="sourceList">変換するデータの入ったコレクション</param>
        ''' <returns>変換後のデータの入ったコレクション</returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbrCollection) _
      As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbrCollection

            ' The result is assigned to the function name and returned when the loop ends, so an
            ' empty source gives an empty collection. Filtered entries are dropped, so the result
            ' can be shorter than the source and positions need not line up: if entries 0 and 2
            ' qualify and entry 1 does not, source entry 2 becomes result entry 1.
            CreateCollection = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbrCollection

            'For each element in Collection, copy it to data convert class
            For Each elementV32 As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbr In sourceList
                'solve case of Send 020/022/023/024/027. 
                'These items are not sent to Printer then just skip when moving data.
                If IsEnableSendMode(elementV32) = True Then
                    ' Passing Nothing makes ConvertItem create a fresh V34 instance, which is then
                    ' appended in source order.
                    CreateCollection.Add(CAbbr.ConvertItem(elementV32, Nothing))
                End If
            Next

        End Function

        ''' <summary>
        ''' Fills reusable destination slots instead of appending. Slots are collected in ascending
        ''' index order, and qualifying source entries (flag NONE, ADD or UPDATED, and an allowed
        ''' send mode) are paired with them first to first. For example, with 5 destination entries,
        ''' a start index of 2 and entries 2 and 4 flagged DELETE, the slot list is {2, 4}. Three
        ''' qualifying sources then fill 2 and 4, the third is not written, and the function returns
        ''' 2. Source entries with any other edit flag are skipped and use no slot.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbrCollection, _
                                                   ByRef destList As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbrCollection, _
                                                   ByVal intStartIndex As Integer) As Integer
            Dim i As Integer
            ' Holds the destination indexes of reusable slots. It stays Nothing until the first
            ' match is found, and intCount always equals its length.
            Dim intAry() As Integer = Nothing
            Dim intCount As Integer = 0
            Dim intIdx As Integer = 0

            With destList
                ' If the start index is at or past the end of the destination, nothing is scanned
                ' and the function returns 0.
                If intStartIndex < .Count Then
                    'Get deleted and add-requested Items
                    For i = intStartIndex To .Count - 1
                        Select Case .Item(i).EditFlag
                            Case DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.DELETE, _
                                 DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.ADD_REQUEST
                                ' Each match grows the array by one element, and Preserve keeps
                                ' the indexes found earlier.
                                ReDim Preserve intAry(intCount)
                                intAry(intCount) = i
                                intCount += 1
                        End Select
                    Next i
                    'There are deleted or add-requested Items
                    If intCount > 0 Then
                        Dim item As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbr
                        For Each item In sourceList
                            Select Case item.EditFlag
                                Case DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.NONE, _
                                     DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.ADD, _
                                     DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.UPDATED
                                    'solve case of Send 020/022/023/024/027. 
                                    'These items are not sent to Printer then just skip when moving data.
                                    If IsEnableSendMode(item) = True Then
                                        ' Qualifying source entries beyond the collected slots are
                                        ' not written. The slot object
                                        ' is overwritten field by field, and its edit flag is
                                        ' replaced by the source's mapped flag.
                                        If intIdx >= intCount Then Exit For
                                        ' The existing slot object is reused in place, so any of
                                        ' its members that ConvertItem does not assign keep their
                                        ' old values. The returned reference is not needed here.
                                        ConvertItem(item, .Item(intAry(intIdx)))
                                        intIdx += 1
                                    End If
                            End Select
                        Next
                    End If
                End If
            End With

            ' Lies between 0 and the number of collected slots. It is 0 when no slot was found or
            ' when no source entry qualified.
            MoveCollection = intIdx
        End Function

        ''' <summary>
        ''' Returns False only for the App, NotUseable and LinkScan send modes. Every other value,
        ''' including any not listed here, returns True and is converted.
        ''' </summary>
        Private Shared Function IsEnableSendMode(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbr) As Boolean
            ' check send mode 020/022/023/024/027 
            ' these send mode are not sent to Printer
            Select Case source.WhatIsMySendMode()
                Case DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.SendModeType.App, _
                     DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.SendModeType.NotUseable, _
                     DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.SendModeType.LinkScan
                    Return False

                Case Else
                    Return True
            End Select
        End Function

        ''' <summary>
        ''' CAbbrに変換する
        ''' </summary>
        ''' <param name="source">変換するデータの入ったインスタンス</param>
        ''' <param name="dest">初期化されたインスタンス</param>
        ''' <returns>変換されたインスタンス</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbr, _
                                            ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbr) _
                                            As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbr

            ' Because dest is ByRef, a newly created instance also reaches the caller's variable.
            ' A non-Nothing dest is updated in place.
            If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbr

            With dest
                'common
                .AbbrNo = source.AbbrNo
                .Name = source.Name
                .SearchKey = source.SearchKey
                .IsWellUse = source.IsWellUse
                .EnableCommunicationSetting = source.EnableCommunicationSetting

                'ReferLicence
                .ReferLicence = New CReferLicence
                .ReferLicence.UseReferLicence = "Level"
                .ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
                .ReferLicence.ReferGroupNo = "0"

                'SendConfiguration
                With .SendConfiguration
                    ' SendConfiguration and its nested objects are updated in place and never
                    ' created here, so they must already be non-Nothing on dest. The same holds
                    ' for FaxConfiguration below.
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

                'FaxConfiguration
                With .FaxConfiguration
                    'Common Setting
                    .NetworkFaxMode.Model = source.FaxConfiguration.NetworkFaxMode.Model

                    With .FaxCommonMode
                        'Common information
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
                            ' The V32 Ifax capability and resolution values go through
                            ' CCommon.ChengeBoolean into the V34 Is-prefixed properties. The paper
                            ' and compression flags below are copied directly.
                            .IsIfaxCapability = CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.IfaxCapability)
                            With .ResolutionCapability
                                .IsResol200_100 = CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_100)
                                .IsResol200_200 = CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_200)
                                .IsResol300_300 = CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol300_300)
                                .IsResol400_400 = CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol400_400)
                                .IsResol600_600 = CCommon.ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol600_600)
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

                ' The edit flag is set after all other fields. On a reused slot it overwrites the
                ' slot's DELETE or ADD_REQUEST flag.
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)
            End With

            ' Returns the same instance now held in dest, whether it was passed in or created
            ' above.
            Return dest
        End Function
    End Class

End Namespace
