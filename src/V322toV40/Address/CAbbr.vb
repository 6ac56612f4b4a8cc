' Converts address book entries from the V322 data objects into V40 ones. ConvertItem copies a
' fixed set of fields by hand. CreateCollection uses it to build a new list, and MoveCollection
' uses it to overwrite chosen entries of an existing V40 list in place. The two Convert overloads
' instead copy by reflection onto a defaulted object and keep every entry. Both CreateCollection
' and MoveCollection skip entries whose send mode is Broadcast, Util or DB, and every path ends by
' mapping the V322 edit flag to its V40 value through CCommon.GetEditFlag.
Option Strict On

Imports System.Collections.Generic

Imports DataObjectV322 = DRADEVIO.bt.psa.v4.DataObjectV322
Imports DataObjectV40 = DRADEVIO.bt.psa.v4.DataObjectV40

Namespace V322toV40.Address
    ''' <summary>
    ''' Class for change CAbbr to latest version
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CAbbr
        ''' <summary>
        ''' Create CAbbrCollection from source object 
        ''' </summary>
        ''' <param name="sourceList">CAbbrCollection object that need to change</param>
        ''' <returns>CAbbrCollection object that was changed to V40</returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection(sourceList As DataObjectV322.Device.Address.CAbbrCollection) As DataObjectV40.Device.Address.CAbbrCollection
            ' The result is always a new collection, even when the source is empty, so callers
            ' never receive Nothing from here.
            Dim destList = New DataObjectV40.Device.Address.CAbbrCollection()
            ' Source order is kept, and entries are appended one by one in the order the source
            ' enumerates them.
            For Each item As DataObjectV322.Device.Address.CAbbr In sourceList
                ' Entries with a Broadcast, Util or DB send mode are dropped, so the result can be
                ' shorter than the source. Passing Nothing makes ConvertItem allocate a fresh V40
                ' object for each kept entry.
                If IsEnableSendMode(item) Then destList.Add(ConvertItem(item, Nothing))
            Next
            ' For example, a source of 4 entries where one has send mode DB gives a result of 3
            ' entries.
            Return destList
        End Function

#Region "MoveCollection"
        ''' <summary>
        ''' Move list items from source to dest and change to V40 before that, return number of moved items
        ''' </summary>
        ''' <param name="sourceList">Collection that keeps items that need to changed</param>
        ''' <param name="destList">Collection that keeps items that was changed to V40</param>
        ''' <param name="intStartIndex">Indicate the startedindex of Item that need to move</param>
        ''' <returns>Number of moved items</returns>
        ''' <remarks> keep list of position in dest that need to move with data from source
        ''' will updated on second time 
        ''' in selection sort </remarks>
        Public Shared Function MoveCollection(ByVal sourceList As DataObjectV322.Device.Address.CAbbrCollection, ByRef destList As DataObjectV40.Device.Address.CAbbrCollection, intStartIndex As Integer) As Integer
            ' This counts the dest slots collected in the scan below. After the scan it equals the
            ' length of arrIndexItemNeedToUpdate, and it is also the upper bound on how many
            ' source items can be written.
            Dim MaxIndexOfDestList As Integer = 0
            '' list of item's index need to update (i.e, item has EditFlag = "EditFlg.Add" or "EditFlg.Modify")
            Dim arrIndexItemNeedToUpdate() As Integer = Nothing
            '' Current item's index that we are checking align with value of @arrIndexItemNeedToUpdate
            Dim intCurrentIndexDestList As Integer = 0

            '' Caculated to find number of items that need to update in selection sort
            '' i.e, does not have EditFlag = "None"
            If intStartIndex <= destList.Count - 1 Then
                ' Only dest indices from intStartIndex up to the last one are scanned, so entries
                ' before the start index are never touched. A negative start index would make
                ' destList.Item fail on the first pass.
                For i = intStartIndex To destList.Count - 1
                    ' Only dest entries flagged Add or Modify become target slots; None and any
                    ' other flag are left as they are.
                    Select Case destList.Item(i).EditFlag
                        Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Add, _
                            DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Modify
                            ' The array starts as Nothing and grows by one element per match.
                            ' ReDim Preserve keeps the indices already collected, so the array
                            ' ends up holding the matching dest indices in ascending order.
                            ReDim Preserve arrIndexItemNeedToUpdate(MaxIndexOfDestList)
                            ' Example: dest has 5 entries, intStartIndex is 1, and indices 1 to 4
                            ' carry Add, None, Modify, Add. The array then becomes {1, 3, 4} and
                            ' MaxIndexOfDestList ends at 3.
                            arrIndexItemNeedToUpdate(MaxIndexOfDestList) = i
                            MaxIndexOfDestList += 1
                        Case Else
                    End Select

                Next i

                '' Start update dest list in selection sort
                If MaxIndexOfDestList > 0 Then
                    ' Qualifying source items fill the collected dest slots one after another, in
                    ' source order. Source items with another flag, or with a disabled send mode,
                    ' use up no slot. Qualifying items beyond the slots are not written.
                    For Each item As DataObjectV322.Device.Address.CAbbr In sourceList
                        ' The source is walked from its first entry every time; intStartIndex
                        ' applies only to the dest list.
                        Select Case item.EditFlag
                            ' Source entries flagged None, Add or Modify qualify, so a source
                            ' entry with no edit still fills a dest slot. Entries with any other
                            ' flag are skipped without using up a slot.
                            Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.None, _
                                DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Add, _
                                DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Modify
                                ' The same send mode filter as CreateCollection is applied, so
                                ' Broadcast, Util and DB entries never overwrite a dest entry.
                                If IsEnableSendMode(item) Then
                                    ' This check comes before the write so that
                                    ' arrIndexItemNeedToUpdate is never indexed past its last
                                    ' element. Once all slots are used, the rest of the source is
                                    ' ignored.
                                    If intCurrentIndexDestList >= MaxIndexOfDestList Then Exit For
                                    ' Because the dest entry is passed in, ConvertItem writes onto
                                    ' that entry rather than creating a new one. Fields that
                                    ' ConvertItem does not set keep their earlier dest values.
                                    ' Continuing the example: if the second of four qualifying
                                    ' source entries has send mode DB, source entries 1, 3 and 4
                                    ' land in dest slots 1, 3 and 4.
                                    ConvertItem(item, destList.Item(arrIndexItemNeedToUpdate(intCurrentIndexDestList)))
                                    intCurrentIndexDestList += 1
                                End If
                        End Select
                    Next item
                End If
            End If


            ' This is the number of dest items overwritten, never more than the slots collected.
            ' It is 0 when intStartIndex is past the last dest index, because the scan above
            ' then does not run.
            Return intCurrentIndexDestList
        End Function
#End Region
        ''' <summary>
        ''' Check sendmode is enable
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Shared Function IsEnableSendMode(source As DataObjectV322.Device.Address.CAbbr) As Boolean
            ' The send mode comes from the entry's own WhatIsMySendMode method, not from a stored
            ' field.
            Select Case source.WhatIsMySendMode()
                ' These three send modes mark entries that the collection paths above leave out.
                Case DataObjectV322.Device.Common.CEnumDefine.SendModeType.Broadcast, _
                    DataObjectV322.Device.Common.CEnumDefine.SendModeType.Util, _
                    DataObjectV322.Device.Common.CEnumDefine.SendModeType.DB
                    ' False here is what makes CreateCollection drop the entry and MoveCollection
                    ' skip it.
                    Return False
                Case Else
                    ' Every other send mode, including any value not named above, counts as
                    ' enabled.
                    Return True
            End Select
        End Function

#Region "ConvertItem"
        ''' <summary>
        ''' Change one item to V40
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(source As DataObjectV322.Device.Address.CAbbr, _
                                            ByRef dest As DataObjectV40.Device.Address.CAbbr) As DataObjectV40.Device.Address.CAbbr
            ' Passing Nothing makes ConvertItem create a new object, as CreateCollection does. A
            ' passed-in object is updated in place, and because the parameter is ByRef, the
            ' caller's variable also receives the new object when one is created.
            If dest Is Nothing Then dest = New DataObjectV40.Device.Address.CAbbr()

            ' Only the properties assigned inside this block change. On a reused dest, every other
            ' property keeps its earlier value.
            With dest
                ''' Set common data
                .AbbrNo = source.AbbrNo
                ' These top-level values are copied straight across with no conversion or check.
                .Name = source.Name
                .SearchKey = source.SearchKey
                .IsWellUse = source.IsWellUse
                .EnableCommunicationSetting = source.EnableCommunicationSetting

                ''' Because all address book->set public
                .ReferLicence = New DataObjectV40.Device.Address.Parameter.CReferLicence()
                ' ReferLicence is replaced with a new object on every call, so nothing from an
                ' earlier dest licence survives. Only ReferPossibleLevel comes from the source.
                .ReferLicence.UseReferLicence = "Level"
                .ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
                ' The group number is always set to "0" and UseReferLicence is always "Level",
                ' whatever the source held; the source group number and use setting are not read.
                .ReferLicence.ReferGroupNo = "0"

                ''######################################################################
                ''##### Move for SendConfiguration from CAbbr of source to Dest  ######
                ''######################################################################
                With .SendConfiguration
                    ' From here on, the nested With blocks write into sub-objects that dest
                    ' already holds. Unlike ReferLicence, none of them is replaced, so they must
                    ' already exist on dest or the assignments fail.
                    .SendGroup = source.SendConfiguration.SendGroup


                    ''######################################################################
                    ''################## NotificationMode paramater ########################
                    ''######################################################################
                    With .NotificationMode
                        ' Only IsNotification and the email ToInfo are copied for notification;
                        ' other notification settings on dest are left as they were.
                        .IsNotification = source.SendConfiguration.NotificationMode.IsNotification
                        With .EmailMode
                            .ToInfo = source.SendConfiguration.NotificationMode.EmailMode.ToInfo
                        End With
                    End With

                    ''######################################################################
                    ''######################## EmailInfo paramater #########################
                    ''######################################################################
                    With .EmailInfo
                        .SubjectNo = source.SendConfiguration.EmailInfo.SubjectNo
                        .ContentsNo = source.SendConfiguration.EmailInfo.ContentsNo
                    End With

                    ''######################################################################
                    ''################### TargetAddressType paramater ######################
                    ''######################################################################
                    .TargetAddressType = source.SendConfiguration.TargetAddressType

                    ''######################################################################
                    ''###################### AddressInfo paramater ##########################
                    ''######################################################################
                    With .AddressInfo
                        ' The address info carries one sub-block per delivery method. All of them
                        ' are copied regardless of which send mode is set, so a dest entry gets
                        ' every method's details.
                        .SendMode = source.SendConfiguration.AddressInfo.SendMode

                        ''######################################################################
                        ''########################## EmailMode paramater ########################
                        ''######################################################################
                        With .EmailMode
                            .ToInfo = source.SendConfiguration.AddressInfo.EmailMode.ToInfo
                        End With

                        ''########################################################################
                        ''########################## FtpServerMode paramater #####################
                        ''########################################################################
                        With .FtpServerMode
                            ' FTP credentials, including the password, are copied as they stand,
                            ' with no transformation.
                            .User = source.SendConfiguration.AddressInfo.FtpServerMode.User
                            .Password = source.SendConfiguration.AddressInfo.FtpServerMode.Password
                            .Folder = source.SendConfiguration.AddressInfo.FtpServerMode.Folder
                            .Address = source.SendConfiguration.AddressInfo.FtpServerMode.Address
                            .PortNo = source.SendConfiguration.AddressInfo.FtpServerMode.PortNo
                            .IsProxy = source.SendConfiguration.AddressInfo.FtpServerMode.IsProxy
                            .IsAnonymous = source.SendConfiguration.AddressInfo.FtpServerMode.IsAnonymous
                            .IsPassive = source.SendConfiguration.AddressInfo.FtpServerMode.IsPassive
                        End With

                        ''####################################################################
                        ''######################## SmbMode paramater ##########################
                        ''####################################################################
                        With .SmbMode
                            .Host = source.SendConfiguration.AddressInfo.SmbMode.Host
                            .User = source.SendConfiguration.AddressInfo.SmbMode.User
                            .Password = source.SendConfiguration.AddressInfo.SmbMode.Password
                            .Folder = source.SendConfiguration.AddressInfo.SmbMode.Folder
                        End With

                        ''####################################################################
                        ''######################## BoxMode paramater ##########################
                        ''####################################################################

                        With .BoxMode
                            .Name = source.SendConfiguration.AddressInfo.BoxMode.Name
                            .BoxID = source.SendConfiguration.AddressInfo.BoxMode.BoxID
                        End With

                        ''####################################################################
                        ''######################## FaxMode paramater #########################
                        ''####################################################################
                        With .FaxMode
                            .PhoneNumber = source.SendConfiguration.AddressInfo.FaxMode.PhoneNumber
                        End With

                        ''########################################################################
                        ''######################## IfaxMode paramater ############################
                        ''########################################################################
                        With .IfaxMode
                            .ToInfo = source.SendConfiguration.AddressInfo.IfaxMode.ToInfo
                        End With

                        ''####################################################################
                        ''######################## SipFaxMode paramater ##########################
                        ''####################################################################
                        With .SipFaxMode
                            .PhoneNumber = source.SendConfiguration.AddressInfo.SipFaxMode.PhoneNumber
                        End With

                        ''####################################################################
                        ''############ IPAddressFaxMode paramater ###########
                        ''####################################################################
                        With .IPAddressFaxMode
                            .Host = source.SendConfiguration.AddressInfo.IPAddressFaxMode.Host
                            .PortNo = source.SendConfiguration.AddressInfo.IPAddressFaxMode.PortNo
                        End With

                        ''####################################################################
                        ''######################## AbbrNo paramater ##########################
                        ''####################################################################
                        .AbbrNo = source.SendConfiguration.AddressInfo.AbbrNo

                        ''####################################################################
                        ''################### GroupAbbrNo paramater ##########################
                        ''####################################################################
                        .GroupAbbrNo = source.SendConfiguration.AddressInfo.GroupAbbrNo

                        ''####################################################################
                        ''################### SmimeSetting paramater ##########################
                        ''####################################################################
                        .SmimeSetting.AddressNo = source.SendConfiguration.AddressInfo.SmimeSetting.AddressNo
                        ' The S/MIME address number, type, certificate size and certificate data
                        ' are copied field by field. The four values are not checked against each
                        ' other here.
                        .SmimeSetting.AddressType = source.SendConfiguration.AddressInfo.SmimeSetting.AddressType
                        .SmimeSetting.CertSize = source.SendConfiguration.AddressInfo.SmimeSetting.CertSize
                        .SmimeSetting.CertData = source.SendConfiguration.AddressInfo.SmimeSetting.CertData
                    End With
                End With


                ''######################################################################
                ''################## Set fax configuration data  ######################
                ''######################################################################
                With .FaxConfiguration
                    ' Fax configuration is copied in the same shape: network fax model, common
                    ' options, send options, then Internet fax capabilities.
                    .NetworkFaxMode.Model = source.FaxConfiguration.NetworkFaxMode.Model

                    ''####################################################################
                    ''######################## FaxCommonMode paramater ###################
                    ''####################################################################
                    With .FaxCommonMode
                        ' CommLine and InOutSide are nested sub-objects of FaxCommonMode, so they
                        ' are filled through their own With blocks.
                        .FaxCapability = source.FaxConfiguration.FaxCommonMode.FaxCapability

                        ''################################################################
                        ''#################### CommLine paramater ########################
                        ''################################################################
                        With .CommLine
                            .IsAutoInfo = source.FaxConfiguration.FaxCommonMode.CommLine.IsAutoInfo
                            .Line = source.FaxConfiguration.FaxCommonMode.CommLine.Line
                        End With

                        .IsOverseas = source.FaxConfiguration.FaxCommonMode.IsOverseas
                        .IsEcmOFF = source.FaxConfiguration.FaxCommonMode.IsEcmOFF
                        .IsV34ModemOFF = source.FaxConfiguration.FaxCommonMode.IsV34ModemOFF

                        ''#####################################################################
                        ''################# InOutSide paramater ###############################
                        ''#####################################################################
                        With .InOutSide
                            .Enable = source.FaxConfiguration.FaxCommonMode.InOutSide.Enable
                            .Side = source.FaxConfiguration.FaxCommonMode.InOutSide.Side
                        End With

                        .NumberOfOriginal = source.FaxConfiguration.FaxCommonMode.NumberOfOriginal
                        .IsCheck = source.FaxConfiguration.FaxCommonMode.IsCheck
                    End With

                    ''########################################################################
                    ''######################## FaxSendMode paramater #########################
                    ''########################################################################
                    With .FaxSendMode
                        .IsQuickSend = source.FaxConfiguration.FaxSendMode.IsQuickSend
                        .IsPasswordSend = source.FaxConfiguration.FaxSendMode.IsPasswordSend
                        .IsPollingSend = source.FaxConfiguration.FaxSendMode.IsPollingSend
                        .IsFCode = source.FaxConfiguration.FaxSendMode.IsFCode
                        .IdSend = source.FaxConfiguration.FaxSendMode.IdSend

                        ''################################################################
                        ''######################### Timer paramater #####################
                        ''################################################################
                        With .Timer
                            .IsEnable = source.FaxConfiguration.FaxSendMode.Timer.IsEnable

                            ''###############################################################
                            ''#################### TimeAccessValue paramater ################
                            ''###############################################################
                            With .TimeAccessValue
                                .Hour = source.FaxConfiguration.FaxSendMode.Timer.TimeAccessValue.Hour
                                .Minute = source.FaxConfiguration.FaxSendMode.Timer.TimeAccessValue.Minute
                            End With
                        End With

                        ' TxSUB and TxPWD are copied as they stand after the timer block; their
                        ' order relative to the timer fields does not matter.
                        .TxSUB = source.FaxConfiguration.FaxSendMode.TxSUB
                        .TxPWD = source.FaxConfiguration.FaxSendMode.TxPWD
                    End With

                    ''########################################################################
                    ''######################## IfaxMode paramater ############################
                    ''########################################################################
                    With .IfaxMode
                        ''#########################################################################
                        ''#################### Capability paramater ################################
                        ''###########################################################################
                        With .Capability
                            .IfaxCapability = source.FaxConfiguration.IfaxMode.Capability.IfaxCapability

                            ''#######################################################################
                            ''################### ResolutionCapability parameter ####################
                            ''#######################################################################
                            With .ResolutionCapability
                                ' The V322 resolution flags are handed over as strings and turned
                                ' into V40 booleans by ChengeBoolean. An empty value becomes
                                ' False, so a missing flag turns the resolution off instead of
                                ' raising an error.
                                .IsResol200_100 = ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_100)
                                .IsResol200_200 = ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_200)
                                .IsResol300_300 = ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol300_300)
                                .IsResol400_400 = ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol400_400)
                                .IsResol600_600 = ChengeBoolean(source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol600_600)
                            End With

                            ''#######################################################################
                            ''################### PaperCapability parameter #########################
                            ''#######################################################################
                            With .PaperCapability
                                ' The paper width and compression flags are assigned directly,
                                ' without the string conversion used for resolution.
                                .IsFaxOriginalWidth1 = source.FaxConfiguration.IfaxMode.Capability.PaperCapability.IsFaxOriginalWidth1
                                .IsFaxOriginalWidth2 = source.FaxConfiguration.IfaxMode.Capability.PaperCapability.IsFaxOriginalWidth2
                                .IsFaxOriginalWidth3 = source.FaxConfiguration.IfaxMode.Capability.PaperCapability.IsFaxOriginalWidth3
                            End With

                            ''#######################################################################
                            ''################### Compression parameter #############################
                            ''#######################################################################
                            With .Compression
                                ' The four compression types are copied one by one, so any
                                ' combination of them carries over unchanged.
                                .IsMh = source.FaxConfiguration.IfaxMode.Capability.Compression.IsMh
                                .IsMr = source.FaxConfiguration.IfaxMode.Capability.Compression.IsMr
                                .IsMmr = source.FaxConfiguration.IfaxMode.Capability.Compression.IsMmr
                                .IsJbig = source.FaxConfiguration.IfaxMode.Capability.Compression.IsJbig
                            End With
                        End With
                    End With
                End With

                ''######################################################################
                ''#################### Change edit flag to V40  ########################
                ''######################################################################
                .EditFlag = DataConvertV401.UnityToUnity.V322toV40.Common.CCommon.GetEditFlag(source.EditFlag)
            End With

            ' The same object that dest now refers to is returned, so callers can either use the
            ' return value or rely on the ByRef update.
            Return dest
        End Function

        ''' <summary>
        ''' Change string to bool
        ''' </summary>
        ''' <param name="strParam">string value need to change</param>
        ''' <returns>Return bool value for string parameter</returns>
        ''' <remarks></remarks>
        Private Shared Function ChengeBoolean(strParam As String) As Boolean
            ' In Visual Basic, the = comparison also treats a Nothing string as equal to "", so a
            ' missing value returns False as well.
            If strParam = "" Then
                Return False
            Else
                ' CBool accepts "True" or "False" in any letter case, and numeric text, where "0"
                ' gives False and any other number gives True. Any other non-empty text throws an
                ' InvalidCastException, which ends the whole ConvertItem call.
                Return CBool(strParam)
            End If
        End Function
#End Region

#Region "Convert"
        ''' <summary>
        ''' Convert V322 to V40 with CAbbrCollection
        ''' </summary>
        ''' <param name="sourceList">The list of V322 item to convert</param>
        ''' <returns>The result list of V40 item</returns>
        Public Shared Function Convert(sourceList As DataObjectV322.Device.Address.CAbbrCollection) As DataObjectV40.Device.Address.CAbbrCollection
            ' Unlike CreateCollection, this path keeps every source entry, including Broadcast,
            ' Util and DB ones, and converts by reflection instead of through ConvertItem.
            Dim destList = New DataObjectV40.Device.Address.CAbbrCollection()
            For Each item As DataObjectV322.Device.Address.CAbbr In sourceList
                ' This calls the single-item Convert overload below, so each entry comes out as a
                ' newly defaulted V40 object.
                destList.Add(Convert(item))
            Next
            Return destList
        End Function

        ''' <summary>
        ''' Convert V322 to V40 with CAbbr
        ''' </summary>
        ''' <param name="source">The V322 item to convert</param>
        ''' <returns>The result V40 item</returns>
        Public Shared Function Convert(source As DataObjectV322.Device.Address.CAbbr) As DataObjectV40.Device.Address.CAbbr
            ' A new object is always built, so no earlier V40 data can leak into the result.
            Dim dest = New DataObjectV40.Device.Address.CAbbr()
            ' Defaults are set before the transfer. Any V40 property that the reflection copy does
            ' not fill therefore keeps its default value.
            dest.SetDefault(True)
            ' dest is passed to Transfer through a variable typed as Object; the reflection copy
            ' then writes its values onto this instance.
            Dim destObj As Object = dest

            ' Transfer value from v322 object to latest object
            CTransferByReflection.Transfer(source, destObj)
            ' The edit flag is set after the transfer, so the mapped V40 value always wins over
            ' whatever the reflection copy left in EditFlag.
            dest.EditFlag = V322toV40.Common.CCommon.GetEditFlag(source.EditFlag)
            ' The returned object is dest, so the result is whatever Transfer and the edit flag
            ' assignment wrote onto that instance.
            Return dest
        End Function
#End Region

    End Class
End Namespace
