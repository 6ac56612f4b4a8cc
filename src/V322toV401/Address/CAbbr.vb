' Converts address-book abbreviation entries from the V322 data objects to the V401 ones.
' ConvertItem does the field-by-field copy of one entry. CreateCollection uses it to build a fresh
' list, and MoveCollection uses it to overwrite slots of an existing V401 list that are flagged as
' added or updated. Both collection methods first pass each source entry through IsEnableSendMode,
' so they never convert entries whose send mode is network, internet or IP-address fax.
' ConvertItem fills the object it is given, or creates one when given Nothing, and returns that
' same object.
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.Parameter
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.Parameter
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV401.Common

Namespace V322toV401.Address
	''' <summary>
	''' Holds only shared functions and keeps no state between calls, so the methods can be called
	''' in any order.
	''' </summary>
	Public Class CAbbr

#Region " Function "

        ''' <summary>
        '''   sourceオブジェクトの情報をdestに移し変える。
        ''' </summary>
        ''' <param name="sourceList">[IN]変換前オブジェクト</param>
        ''' <returns>[OUT]変換後オブジェクト</returns>
        ''' <remarks> 
        ''' Create     : 2009/08/05
        ''' </remarks> 
        Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CAbbrCollection) As CAbbrCollection
            ' The result is always a new collection, so the caller's source list is never modified
            ' by this method.
            Dim myDestCollection As New CAbbrCollection

            ' Items are added in source order, and skipped items leave no gap. A source of 4
            ' entries with one internet-fax entry yields 3 items, so positions in the result need
            ' not match positions in the source.
            For Each source As DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CAbbr In sourceList

                '変換しない送信モードはスルー
                If IsEnableSendMode(source) = True Then
                    ' Passing Nothing makes ConvertItem allocate a new V401 entry for each kept
                    ' source item instead of reusing an existing one.
                    myDestCollection.Add(ConvertItem(source, Nothing))
                End If

            Next

            ' An empty source list, or one holding only fax-mode entries, returns an empty
            ' collection rather than Nothing.
            Return myDestCollection

        End Function

        ''' <summary>
        '''   sourceオブジェクトの情報をdestに移し変える。
        ''' </summary>
        ''' <param name="sourceList">[IN]変換前オブジェクト</param>
        ''' <param name="destList">[OUT]変換後オブジェクト</param>
        ''' <param name="intStartIndex">[IN]反映する位置</param>
        ''' <returns>反映した個数</returns>
        ''' <remarks> 
        ''' Create     : 2009/05/18
        ''' </remarks> 
        Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CAbbrCollection, _
                                              ByRef destList As CAbbrCollection, _
                                              ByVal intStartIndex As Integer) As Integer

            ' Pairs source entries with flagged destination slots by position. The n-th qualifying
            ' source entry is written into the n-th slot at or after intStartIndex whose EditFlag
            ' is Add or Update. Slots with any other flag are left untouched, and the return value
            ' counts only the slots actually written.
            Dim i As Integer
            Dim myEditFlagCount As Integer = 0
            Dim myIndex As Integer = 0
            ' Starts as Nothing and grows by one element per matching slot, so after the scan its
            ' length equals myEditFlagCount.
            Dim myEditFlagIndexList() As Integer = Nothing

            ' Nothing is written unless at least one slot lies from intStartIndex to the end. With
            ' Count 5, a start index of 3 scans slots 3 and 4, while a start index of 4 scans slot 4
            ' only.
            With destList

                '差分がある？
                If intStartIndex <= .Count - 1 Then

                    '追加分＆更新されたIndexをしらべる。
                    For i = intStartIndex To .Count - 1

                        ' This test uses the V401 flag enum, because destList already holds
                        ' converted entries.
                        Select Case .Item(i).EditFlag
                            Case DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Add, _
                                  DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Update

                                ' ReDim Preserve keeps the indices already recorded while making
                                ' room for the new one.
                                ReDim Preserve myEditFlagIndexList(myEditFlagCount)
                                myEditFlagIndexList(myEditFlagCount) = i
                                myEditFlagCount += 1

                        End Select
                    Next

                    '更新・追加はあった？
                    If myEditFlagCount > 0 Then

                        ' Example: with Count 5, start 2 and only slots 2 and 4 flagged, the list
                        ' is {2, 4}. If three source entries qualify, the first goes to slot 2 and
                        ' the second to slot 4. The third is ignored, and 2 is returned.
                        For Each source As DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CAbbr In sourceList

                            ' Source entries are filtered by their V322 flag, which admits Invalid
                            ' as well as Add and Update. Entries with any other flag consume no
                            ' slot.
                            Select Case source.EditFlag
                                Case DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Invalid, _
                                     DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Add, _
                                     DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Update

                                    ' The myIndex check stops writing once every flagged slot is
                                    ' filled, so myEditFlagIndexList is never read past its end.
                                    ' Fax-mode entries fail the same send-mode test
                                    ' CreateCollection uses and consume no slot.
                                    If IsEnableSendMode(source) = True AndAlso myIndex < myEditFlagCount Then
                                        ' The slot already holds an object, so ConvertItem
                                        ' overwrites its fields in place. Through EditFlag, it
                                        ' also replaces the slot's flag with one mapped from the
                                        ' source.
                                        ConvertItem(source, .Item(myEditFlagIndexList(myIndex)))
                                        myIndex += 1
                                    End If

                            End Select
                        Next

                    End If

                End If

            End With
            ' Returns 0 when intStartIndex is past the last slot, when no slot is flagged, or when
            ' no source entry qualifies.
            Return myIndex
            
        End Function

        ''' <summary>
        ''' NETWORK FAXモードの場合変換しない
        ''' </summary>
        ''' <param name="source">変換前オブジェクト</param>
        ''' <returns>True:その他送信モード、False：NETWORK FAXモード</returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' Create     : 2009/09/03
        ''' </history>
        Private Shared Function IsEnableSendMode(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CAbbr) As Boolean
            ' Three send modes return False here: network fax, internet fax and IP-address fax.
            ' Every other mode, including any value not listed, falls to Case Else and returns
            ' True.
            Select Case source.WhatIsMySendMode
                Case DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.SendModeType.NETWORK_FAX, _
                        DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.SendModeType.INTERNET_FAX, _
                        DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.SendModeType.IP_ADDRESS_FAX
                    Return False
                Case Else
                    Return True
            End Select
        End Function


        ''' <summary>
        '''   sourceオブジェクトの情報をdestに移し変える。
        ''' </summary>
        ''' <param name="source">[IN]変換前オブジェクト</param>
        ''' <param name="dest">[OUT]変換後オブジェクト</param>
        ''' <returns>変換したオブジェクト（CAbbr）</returns>
        ''' <remarks>
        ''' Create     : 2009/05/18
        ''' </remarks>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CAbbr, _
                                           ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbr) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbr


            ' When a caller passes Nothing, a new object is created. Because dest is ByRef, the
            ' caller's variable then refers to it as well. An existing entry, as MoveCollection
            ' passes, is overwritten rather than replaced.
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CAbbr
            End If

            ' No send-mode check is made here, so entries in the fax modes that the collection
            ' methods skip are still converted when passed in directly.
            With dest

                ' The top-level identity fields are copied first, one to one.
                .AbbrNo = source.AbbrNo
                .Name = source.Name
                .SearchKey = source.SearchKey
                .IsWellUse = source.IsWellUse
                .EnableCommunicationSetting = source.EnableCommunicationSetting

                ' ReferLicence is the only nested object rebuilt rather than filled in place, so
                ' anything a reused dest held there is discarded. UseReferLicence is always set to
                ' the fixed string "Level" and ReferGroupNo to "0". Only ReferPossibleLevel comes
                ' from the source.
                .ReferLicence = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.Parameter.CReferLicence
                .ReferLicence.UseReferLicence = "Level"
                .ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
                .ReferLicence.ReferGroupNo = "0"

                ' All other nested settings are written through sub-objects dest already holds,
                ' and none are created here. Those sub-objects must therefore exist before this
                ' runs, or the member access throws.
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
                        ' Every send-mode block below is copied whichever SendMode is selected, so
                        ' settings of inactive modes carry over as well.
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

                        '↓WEBDAV　Add 2011/02/25
                        With .WebDavMode
                            .Address = source.SendConfiguration.AddressInfo.WebDavMode.Address
                            .Folder = source.SendConfiguration.AddressInfo.WebDavMode.Folder
                            .IsProxy = source.SendConfiguration.AddressInfo.WebDavMode.IsProxy
                            .IsSsl = source.SendConfiguration.AddressInfo.WebDavMode.IsSsl
                            .Password = source.SendConfiguration.AddressInfo.WebDavMode.Password
                            .PortNo = source.SendConfiguration.AddressInfo.WebDavMode.PortNo
                            .User = source.SendConfiguration.AddressInfo.WebDavMode.User
                        End With
                        '↑WEBDAV　Add 2011/02/25

                        .AbbrNo = source.SendConfiguration.AddressInfo.AbbrNo
                        ' The group abbreviation number is copied alongside AbbrNo.
                        .GroupAbbrNo = source.SendConfiguration.AddressInfo.GroupAbbrNo

                        '2010/06/01 Add Start --------------------------->
                        .SmimeSetting.AddressNo = source.SendConfiguration.AddressInfo.SmimeSetting.AddressNo
                        ' The S/MIME address type, certificate size and certificate data are
                        ' assigned field by field into the existing SmimeSetting, and SmimeData is
                        ' then assigned on its own.
                        .SmimeSetting.AddressType = source.SendConfiguration.AddressInfo.SmimeSetting.AddressType
                        .SmimeSetting.CertSize = source.SendConfiguration.AddressInfo.SmimeSetting.CertSize
                        .SmimeSetting.CertData = source.SendConfiguration.AddressInfo.SmimeSetting.CertData
                        '2010/12/14 Add ------------------------------->
                        .SmimeData = source.SendConfiguration.AddressInfo.SmimeData
                        '2010/12/14 Add -------------------------------<
                        '2010/06/01 Add End <----------------------------

                    End With

                End With

                With .FaxConfiguration
                    ' Fax configuration is copied for every entry, including ones whose send mode
                    ' is not a fax mode.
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

                    '2010/04/06 Add Start --------------------------->
                    With .IfaxMode
                        With .Capability
                            ' The iFax capability and the five resolution values go through
                            ' CCommon.ChengeBoolean to fill the V401 Is* properties. The
                            ' paper-width and compression flags below are assigned directly.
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
                    '2010/04/06 Add End <-----------------------------
                End With

                ' The V322 EditFlag is mapped by CCommon.GetEditFlag rather than assigned, since
                ' the two versions use separate EEditFlag enums. It is set after all other fields,
                ' and MoveCollection selects slots by the V401 Add and Update values.
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)

            End With

            ' Returns the same object now held in dest, so callers may use either the return value
            ' or the ByRef argument.
            Return dest
        End Function

#End Region

	End Class
End Namespace
