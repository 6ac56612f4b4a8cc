' Converts CAbbr, CGroupAbbr and CProgramKey address entries from the V34 data objects into their
' V32 counterparts, one item at a time or a whole collection at once. CAbbr entries have two
' paths. ConvertItem copies each field by hand and is shared by CreateCollection, which builds a
' new list, and MoveCollection, which overwrites chosen slots of an existing list. Both of those
' skip entries whose send mode IsEnableSendMode rejects. Convert instead starts from defaults,
' copies by reflection and keeps every entry. Every path finishes by mapping the item's EditFlag
' through Common.CCommon.GetEditFlag.
Namespace V34toV32.Address
	'/// <summary>
	'/// Abstract of CAbbr
	'/// </summary>
	Public Class CAbbr
		''' <summary>
		''' Returns a new V32 list, so the caller's existing list is untouched; an empty source
		''' yields an empty list.
		''' </summary>
		Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbrCollection) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbrCollection
			Dim destList As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbrCollection = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbrCollection

			Dim source As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbr
			For Each source In sourceList
				' Entries in fax/IFax, PcDelivery or U3Delivery send mode are dropped, so the
				' result can be shorter than sourceList.
				If IsEnableSendMode(source) Then
					' Passing Nothing makes ConvertItem allocate a fresh V32 item for each kept
					' entry.
					destList.Add(CAbbr.ConvertItem(source, Nothing))
				End If
			Next
			Return destList
		End Function

		''' <summary>
		''' Overwrites, in place, the destList items from intStartIndex on whose EditFlag is Add_ or
		''' Modify, using sendable sources in order, and returns how many were written. Example:
		''' Count 5, intStartIndex 2, flags at 2..4 of Add_, other, Modify give slots {2, 4}. If the
		''' first source is in fax mode and the next two qualify, they fill slots 2 and 4 and the
		''' result is 2.
		''' </summary>
		Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbrCollection, ByRef destList As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbrCollection, ByVal intStartIndex As Integer) As Integer
			Dim iSourceIndex As Integer, iDestIndex As Integer
			' Holds the destList indexes that may be overwritten, in ascending order; iDestIndex
			' ends as their count.
			Dim IndexList() As Integer = Nothing
			iDestIndex = 0

			Dim iRes As Integer = 0

			With destList
				' With intStartIndex beyond the last index, nothing is scanned and 0 is
				' returned.
				If intStartIndex <= (.Count - 1) Then
					For iSourceIndex = intStartIndex To .Count - 1
						Select Case .Item(iSourceIndex).EditFlag
							Case DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Add_ _
								 , DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Modify
								' The array grows by one element per matching slot, keeping the
								' earlier entries.
								ReDim Preserve IndexList(iDestIndex)
								IndexList(iDestIndex) = iSourceIndex
								iDestIndex = iDestIndex + 1
						End Select

					Next
					Dim source As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbr
					' With no Add_ or Modify slot, no source is read and the result stays 0.
					If iDestIndex > 0 Then
						For Each source In sourceList
							' Stops once every collected slot has been filled, so surplus sources
							' are ignored and never overflow IndexList.
							If iRes >= iDestIndex Then Exit For
							' Sources flagged anything other than None_, Add_ or Modify are passed
							' over without using a slot.
							Select Case source.EditFlag
								Case DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.None_ _
									 , DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Add_ _
									 , DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Modify
									'// Send mode check.
									If IsEnableSendMode(source) Then
										' The slot object is not Nothing here, so ConvertItem
										' fills the existing item rather than creating one. This
										' also replaces its EditFlag with the source's mapped
										' flag.
										ConvertItem(source, .Item(IndexList(iRes)))
										iRes = iRes + 1
									End If
							End Select
						Next
					End If
				End If
			End With

			' Less than the number of slots when sendable sources run out, leaving the later slots
			' unchanged.
			MoveCollection = iRes
		End Function

		''' <summary>
		''' Returns False for the FaxOrIFaxMode, PcDelivery and U3Delivery send modes and True for
		''' every other mode; shared filter for CreateCollection and MoveCollection.
		''' </summary>
		Private Shared Function IsEnableSendMode(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbr) As Boolean
			Select Case source.WhatIsMySendMode()
				Case DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.SendModeType.FaxOrIFaxMode_ _
					, DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.SendModeType.PcDelivery_ _
					, DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.SendModeType.U3Delivery
					Return False
				Case Else
					Return True
			End Select
		End Function

		''' <summary>
		''' Copies the V34 entry field by field into dest, creating dest when it is Nothing. The
		''' ByRef argument then also receives the new object. Apart from ReferLicence, the nested
		''' objects reached through dest (SendConfiguration, FaxConfiguration and their children)
		''' are not created here and must already exist on dest.
		''' </summary>
		Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbr, ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbr) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbr
			If dest Is Nothing Then
				dest = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbr
			End If
			With dest
				.AbbrNo = source.AbbrNo
				.Name = source.Name
				.SearchKey = source.SearchKey
				.IsWellUse = source.IsWellUse
				.EnableCommunicationSetting = source.EnableCommunicationSetting

				' ReferLicence is always replaced with a new object. Only the level comes from the
				' source; UseReferLicence is forced to "Level" and ReferGroupNo to "0" regardless
				' of the source values.
				.ReferLicence = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.Parameter.CReferLicence
				.ReferLicence.UseReferLicence = "Level"
				.ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
				.ReferLicence.ReferGroupNo = "0"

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
						.SmimeSetting.AddressNo = source.SendConfiguration.AddressInfo.SmimeSetting.AddressNo
						.SmimeSetting.AddressType = source.SendConfiguration.AddressInfo.SmimeSetting.AddressType
						.SmimeSetting.CertSize = source.SendConfiguration.AddressInfo.SmimeSetting.CertSize
						.SmimeSetting.CertData = source.SendConfiguration.AddressInfo.SmimeSetting.CertData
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
								' The V34 resolution flags are strings and are turned into
								' Booleans through ChengeBoolean, unlike the paper and compression
								' flags, which are assigned directly.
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
				' Set last so the stored flag is the mapped V32 value.
				.EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)
			End With
			ConvertItem = dest
		End Function
		''' <summary>
		''' Empty text, and Nothing (which VB compares equal to ""), gives False. Other text goes
		''' through CBool: "True"/"False" in any case, or a number, where "0" gives False and "1"
		''' gives True. Any other text raises InvalidCastException.
		''' </summary>
		Private Shared Function ChengeBoolean(ByVal strParam As String) As Boolean

			If strParam = "" Then
				Return False
			Else
				Return CBool(strParam)
			End If

		End Function

		''' <summary>
		''' Converts every entry with no send-mode filtering, so the result always has the same
		''' count as sourceList, unlike CreateCollection.
		''' </summary>
		Public Shared Function Convert(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbrCollection) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbrCollection
			Dim destList As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbrCollection = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbrCollection

			Dim source As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbr
			For Each source In sourceList
				destList.Add(CAbbr.Convert(source))
			Next
			Return destList
		End Function

		Public Shared Function Convert(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CAbbr) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbr
			Dim dest As New DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CAbbr
			' Defaults go in first so that any property the reflection transfer leaves alone still
			' has a defined value.
			dest.SetDefault(True)

			Dim destObj As Object = dest
			' Field copying is delegated to CTransferByReflection rather than the explicit mapping
			' in ConvertItem.
			CTransferByReflection.Transfer(source, destObj)

			' Assigned after the transfer so the mapped V32 flag is the value that remains.
			dest.EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)
			Convert = dest
		End Function
	End Class

	'/// <summary>
	'/// Abstract of CGroupAbbr
	'/// </summary>
	Public Class CGroupAbbr
		''' <summary>
		''' One V32 group is produced per source group, in source order.
		''' </summary>
		Public Shared Function Convert(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CGroupAbbrCollection) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CGroupAbbrCollection
			Dim destList As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CGroupAbbrCollection = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CGroupAbbrCollection

			Dim source As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CGroupAbbr
			For Each source In sourceList
				destList.Add(CGroupAbbr.Convert(source))
			Next
			Return destList
		End Function

		''' <summary>
		''' Copies the group entry field by field onto a defaulted V32 object. The ReferLicence
		''' object written below is the one left by SetDefault(True), so it must exist after that
		''' call.
		''' </summary>
		Public Shared Function Convert(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CGroupAbbr) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CGroupAbbr
			Dim dest As New DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CGroupAbbr
			dest.SetDefault(True)
			dest.GroupAbbrNo = source.GroupAbbrNo
			dest.Name = source.Name
			dest.SendGroup = source.SendGroup
			' A fresh list is filled value by value, so the V32 group never shares the source's
			' AbbrNoList.
			dest.AbbrNoList = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.Parameter.CAbbrNoList
			Dim value As String
			For Each value In source.AbbrNoList
				dest.AbbrNoList.Add(value)
			Next
			dest.Model = source.Model
			' All three licence fields are copied from the source, unlike CAbbr.ConvertItem, which
			' forces the usage and group number.
			dest.ReferLicence.ReferGroupNo = source.ReferLicence.ReferGroupNo
			dest.ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
			dest.ReferLicence.UseReferLicence = source.ReferLicence.UseReferLicence
			dest.EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)

			Convert = dest
		End Function
	End Class

	'/// <summary>
	'/// Abstract of CProgramKey
	'/// </summary>
	Public Class CProgramKey
		Public Shared Function Convert(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CProgramKeyCollection) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CProgramKeyCollection
			Dim destList As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CProgramKeyCollection = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CProgramKeyCollection

			Dim source As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CProgramKey
			For Each source In sourceList
				destList.Add(CProgramKey.Convert(source))
			Next
			Return destList
		End Function

		''' <summary>
		''' Same pattern as CAbbr.Convert: defaults first, reflection copy, then the mapped
		''' EditFlag.
		''' </summary>
		Public Shared Function Convert(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CProgramKey) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CProgramKey
			Dim dest As New DRADEVIO.bt.psa.v3.DataObjectV32.Device.Address.CProgramKey
			dest.SetDefault(True)

			Dim destObj As Object = dest
			CTransferByReflection.Transfer(source, destObj)

			dest.EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)
			Convert = dest
		End Function
	End Class
End Namespace
