' Stand-in for the outside assembly DRADEVIO.bt.psa.v4.DataObjectV322 (the data objects of that format version).
' It holds only the members that this library calls.

Namespace DRADEVIO.bt.psa.v4.DataObjectV322
    ''' <summary>
    ''' Device records are built here as plain property bags. Every property declared As New starts
    ''' with its own child object, so a chain such as Address.AbbrCollection or
    ''' SendConfiguration.AddressInfo.EmailMode reaches a real instance on a fresh object. String,
    ''' Boolean and enum members start at Nothing, False and the first enum member. The collection
    ''' classes derive from CollectionBase and add only a typed Add, which returns the new index,
    ''' and a typed default indexer that casts on read. Each SetDefault method passes itself and its
    ''' flag to CMapByName.SetDefault.
    ''' </summary>
    Public Class CDevice
        Public Property FWVersion As String
        Public Property HostAddress As String
        Public Property MacAddress As String
        Public Property ModelName As String
        Public Property SysName As String
        Public Property SysObjectId As String
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v4.DataObjectV322.Device
    Public Class CAddress
        Public Property AbbrCollection As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CAbbrCollection
        Public Property GroupAbbrCollection As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CGroupAbbrCollection
        Public Property ProgramKeyCollection As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CProgramKeyCollection
    End Class

    Public Class CAuthentication
        Public Property AuthSetting As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CAuthSetting
        Public Property UserCollection As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CUserInfoCollection
        Public Property TrackCollection As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfoCollection
    End Class

    Public Class CDeviceData
        Public Property Address As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.CAddress
        Public Property Authentication As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.CAuthentication
    End Class

    Public Class CTrack
    End Class

    Public Class CUser
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address
    Public Class CAbbr
        Public Property EditFlag As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag
        Public Property AbbrNo As String
        Public Property Name As String
        Public Property SearchKey As String
        Public Property IsWellUse As String
        Public Property EnableCommunicationSetting As String
        Public Property ReferLicence As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.Parameter.CReferLicence
        Public Property SendConfiguration As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CSendConfiguration
        Public Property FaxConfiguration As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CFaxConfiguration
        Public Property WhatIsMySendMode As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.SendModeType

        Public Sub SetDefault(ByVal blnWithChildren As Boolean)
            Global.Stubs.CMapByName.SetDefault(Me, blnWithChildren)
        End Sub
    End Class

    Public Class CAbbrCollection
        Inherits System.Collections.CollectionBase

        Public Function Add(ByVal item As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CAbbr) As Integer
            Return List.Add(item)
        End Function

        Default Public Property Item(ByVal index As Integer) As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CAbbr
            Get
                Return CType(List(index), Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CAbbr)
            End Get
            Set(ByVal value As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CAbbr)
                List(index) = value
            End Set
        End Property
    End Class

    Public Class CAddressInfo
        Public Property SendMode As String
        Public Property EmailMode As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CEmailMode
        Public Property FtpServerMode As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CFtpServerMode
        Public Property SmbMode As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CSmbMode
        Public Property BoxMode As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CBoxMode
        Public Property FaxMode As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CFaxMode
        Public Property IfaxMode As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CIfaxMode
        Public Property SipFaxMode As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CSipFaxMode
        Public Property IPAddressFaxMode As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CIPAddressFaxMode
        Public Property AbbrNo As String
        Public Property GroupAbbrNo As String
        Public Property WebDavMode As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CWebDavMode
        Public Property SmimeSetting As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CSmimeSetting
        Public Property SmimeData As String
    End Class

    Public Class CBoxMode
        Public Property Name As String
        Public Property BoxID As String
    End Class

    Public Class CCapability
        Public Property IsIfaxCapability As String
        Public Property ResolutionCapability As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CResolutionCapability
        Public Property PaperCapability As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CPaperCapability
        Public Property Compression As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CCompression
        Public Property IfaxCapability As String
    End Class

    Public Class CCommLine
        Public Property IsAutoInfo As String
        Public Property Line As String
    End Class

    Public Class CCompression
        Public Property IsMh As String
        Public Property IsMr As String
        Public Property IsMmr As String
        Public Property IsJbig As String
    End Class

    Public Class CEmailInfo
        Public Property SubjectNo As String
        Public Property ContentsNo As String
    End Class

    Public Class CEmailMode
        Public Property ToInfo As String
    End Class

    Public Class CFaxCommonMode
        Public Property FaxCapability As String
        Public Property CommLine As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CCommLine
        Public Property IsOverseas As String
        Public Property IsEcmOFF As String
        Public Property IsV34ModemOFF As String
        Public Property InOutSide As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CInOutSide
        Public Property NumberOfOriginal As String
        Public Property IsCheck As String
    End Class

    Public Class CFaxConfiguration
        Public Property NetworkFaxMode As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CNetworkFaxMode
        Public Property FaxCommonMode As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CFaxCommonMode
        Public Property FaxSendMode As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CFaxSendMode
        Public Property IfaxMode As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CIfaxMode
    End Class

    Public Class CFaxMode
        Public Property PhoneNumber As String
    End Class

    Public Class CFaxSendMode
        Public Property IsQuickSend As String
        Public Property IsPasswordSend As String
        Public Property IsPollingSend As String
        Public Property IsFCode As String
        Public Property IdSend As String
        Public Property Timer As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CTimer
        Public Property TxSUB As String
        Public Property TxPWD As String
    End Class

    Public Class CFtpServerMode
        Public Property User As String
        Public Property Password As String
        Public Property Folder As String
        Public Property Address As String
        Public Property PortNo As String
        Public Property IsProxy As String
        Public Property IsAnonymous As String
        Public Property IsPassive As String
    End Class

    Public Class CGroupAbbr
        Public Property GroupAbbrNo As String
        Public Property Name As String
        Public Property SendGroup As String
        Public Property AbbrNoList As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.Parameter.CAbbrNoList
        Public Property Model As String
        Public Property ReferLicence As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.Parameter.CReferLicence
        Public Property EditFlag As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag

        Public Sub SetDefault(ByVal blnWithChildren As Boolean)
            Global.Stubs.CMapByName.SetDefault(Me, blnWithChildren)
        End Sub
    End Class

    Public Class CGroupAbbrCollection
        Inherits System.Collections.CollectionBase

        Public Function Add(ByVal item As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CGroupAbbr) As Integer
            Return List.Add(item)
        End Function

        Default Public Property Item(ByVal index As Integer) As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CGroupAbbr
            Get
                Return CType(List(index), Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CGroupAbbr)
            End Get
            Set(ByVal value As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CGroupAbbr)
                List(index) = value
            End Set
        End Property
    End Class

    Public Class CIPAddressFaxMode
        Public Property Host As String
        Public Property PortNo As String
    End Class

    Public Class CIfaxMode
        Public Property Capability As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CCapability
        Public Property ToInfo As String
    End Class

    Public Class CInOutSide
        Public Property Enable As String
        Public Property Side As String
    End Class

    Public Class CNetworkFaxMode
        Public Property Model As String
    End Class

    Public Class CNotificationMode
        Public Property IsNotification As String
        Public Property EmailMode As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CEmailMode
    End Class

    Public Class CPaperCapability
        Public Property IsFaxOriginalWidth1 As String
        Public Property IsFaxOriginalWidth2 As String
        Public Property IsFaxOriginalWidth3 As String
    End Class

    Public Class CProgramKey
        Public Property EditFlag As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag

        Public Sub SetDefault(ByVal blnWithChildren As Boolean)
            Global.Stubs.CMapByName.SetDefault(Me, blnWithChildren)
        End Sub
    End Class

    Public Class CProgramKeyCollection
        Inherits System.Collections.CollectionBase

        Public Function Add(ByVal item As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CProgramKey) As Integer
            Return List.Add(item)
        End Function

        Default Public Property Item(ByVal index As Integer) As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CProgramKey
            Get
                Return CType(List(index), Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CProgramKey)
            End Get
            Set(ByVal value As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CProgramKey)
                List(index) = value
            End Set
        End Property
    End Class

    Public Class CResolutionCapability
        Public Property IsResol200_100 As Boolean
        Public Property IsResol200_200 As Boolean
        Public Property IsResol300_300 As Boolean
        Public Property IsResol400_400 As Boolean
        Public Property IsResol600_600 As Boolean
        Public Property Resol200_100 As String
        Public Property Resol200_200 As String
        Public Property Resol300_300 As String
        Public Property Resol400_400 As String
        Public Property Resol600_600 As String
    End Class

    Public Class CSendConfiguration
        Public Property SendGroup As String
        Public Property NotificationMode As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CNotificationMode
        Public Property EmailInfo As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CEmailInfo
        Public Property TargetAddressType As String
        Public Property AddressInfo As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CAddressInfo
    End Class

    Public Class CSipFaxMode
        Public Property PhoneNumber As String
    End Class

    Public Class CSmbMode
        Public Property Host As String
        Public Property User As String
        Public Property Password As String
        Public Property Folder As String
    End Class

    Public Class CSmimeSetting
        Public Property AddressNo As String
        Public Property AddressType As String
        Public Property CertSize As String
        Public Property CertData As String
    End Class

    Public Class CTimeAccessValue
        Public Property Hour As String
        Public Property Minute As String
    End Class

    Public Class CTimer
        Public Property IsEnable As String
        Public Property TimeAccessValue As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.CTimeAccessValue
    End Class

    Public Class CWebDavMode
        Public Property Address As String
        Public Property Folder As String
        Public Property IsProxy As String
        Public Property IsSsl As String
        Public Property Password As String
        Public Property PortNo As String
        Public Property User As String
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.Parameter
    Public Class CAbbr
    End Class

    Public Class CAbbrNoList
        Inherits System.Collections.CollectionBase

        Public Function Add(ByVal item As String) As Integer
            Return List.Add(item)
        End Function

        Default Public Property Item(ByVal index As Integer) As String
            Get
                Return CType(List(index), String)
            End Get
            Set(ByVal value As String)
                List(index) = value
            End Set
        End Property
    End Class

    Public Class CReferGroupCollection
        Inherits System.Collections.CollectionBase

        Public Function Add(ByVal item As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CUserReferLicenceGroup) As Integer
            Return List.Add(item)
        End Function

        Default Public Property Item(ByVal index As Integer) As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CUserReferLicenceGroup
            Get
                Return CType(List(index), Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CUserReferLicenceGroup)
            End Get
            Set(ByVal value As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CUserReferLicenceGroup)
                List(index) = value
            End Set
        End Property
    End Class

    Public Class CReferGroupSetting
        Public Property ReferGroupList As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.Parameter.CReferGroupCollection
    End Class

    Public Class CReferLevelSetting
        Public Property IsEnableReferLevel As String
        Public Property ReferLevel As String
    End Class

    Public Class CReferLicence
        Public Property ReferGroupNo As String
        Public Property ReferPossibleLevel As String
        Public Property UseReferLicence As String
        Public Property ReferLevelSetting As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.Parameter.CReferLevelSetting
        Public Property ReferGroupSetting As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.Parameter.CReferGroupSetting
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Network
    Public Class CAddressRangeCollection
        Inherits System.Collections.CollectionBase

        Public Function Add(ByVal item As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As Integer
            Return List.Add(item)
        End Function

        Default Public Property Item(ByVal index As Integer) As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            Get
                Return CType(List(index), Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Network.Parameter.CFilteringAddressRange)
            End Get
            Set(ByVal value As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Network.Parameter.CFilteringAddressRange)
                List(index) = value
            End Set
        End Property
    End Class

    Public Class CAdmission
        Public Property IsEnable As String
        Public Property AddressRangeList As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Network.CAddressRangeCollection
    End Class

    Public Class CIPFiltering
        Public Property Admission As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Network.CAdmission
        Public Property Rejection As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Network.CRejection
    End Class

    Public Class CRejection
        Public Property IsEnable As String
        Public Property AddressRangeList As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Network.CAddressRangeCollection
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Network.Parameter
    Public Class CFilteringAddressRange
        Public Property Index As String
        Public Property StartAddress As String
        Public Property EndAddress As String
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent
    Public Class CPermission
        Public Property FaxPrint As String
        Public Property PcPrint As String
    End Class

    Public Class CWeeklyTimer
        Public Property IsEnable As String
        Public Property WeeklyTimerSettingList As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
        Public Property LunchTime As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.CLunchTime
        Public Property OverTime As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.COverTime
        Public Property Permission As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.CPermission
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter
    Public Class CLunchTime
        Public Property IsEnable As String
        Public Property OnTime As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.COnTime
        Public Property OffTime As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.COffTime
    End Class

    Public Class COffTime
        Public Property Enable As String
        Public Property GmtDirection As String
        Public Property Hour As String
        Public Property Minute As String
    End Class

    Public Class COnTime
        Public Property Enable As String
        Public Property GmtDirection As String
        Public Property Hour As String
        Public Property Minute As String
    End Class

    Public Class COverTime
        Public Property IsEnable As String
        Public Property Password As String
        Public Property IsPasswordEnable As String
    End Class

    Public Class CWeeklyTimerSetting
        Public Property IsEnable As String
        Public Property Week As String
        Public Property OnTime As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.COnTime
        Public Property OffTime As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.COffTime
    End Class

    Public Class CWeeklyTimerSettingCollection
        Inherits System.Collections.CollectionBase

        Public Function Add(ByVal item As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting) As Integer
            Return List.Add(item)
        End Function

        Default Public Property Item(ByVal index As Integer) As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
            Get
                Return CType(List(index), Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting)
            End Get
            Set(ByVal value As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting)
                List(index) = value
            End Set
        End Property
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common
    Public Class CEnumDefine
        Public Enum EEditFlag
            None
            EnableCurrentScreen
            DisableAll
            DisableCurrentScreen
            DisableTopScreen
            Hide
            ShowWithoutGray
            Gray
            ModAddDel
            [Mod]
            DbClear
            Del
            FactoryDefault
            ModAdd
            Add
            alreadyReSetAtDeviceCopy
            changed
            No
            Remove
            Replace
            [Select]
            Update
            WRITE
            DONE
            EDITTING
            GET_FROM_DEVICE
            REGIST
            SET_TO_DEVICE
            UNDEFINED
            Default_
            Delete
            Registration
            Renewal
            Skip
            NoUpdate
            Copy
            Move
            NonEdit
            Reset
            Change
            RE_RW_P
            RE_RW_A
            Unknown
            Initialize
            Multiple
            All
            Terminal
            Resource
            Security
            Connection
            Freetext
            Operation
            Insert
            UpdateInsert
            Null
            DeleteInsert
            ResetAdmin
            Edit
            Read
            Clear
            ResetAll
            EDITFLAG_ADD
            EDITFLAG_EDIT
            EDITFLAG_DELETE
            EDITFLAG_NONE
            EDITFLAG_COPY
            EDITFLAG_RESTORE
            EDITFLAG_UNUSED
            Edited
            SendOnly
            Added
            Deleted
            Updated
            Cleared
            Modify
            UPDATEINCLUDE
            NoChange
            Rewrite
            [NEW]
            NON
            Alteration
            Keep
            Cancel
            eCREATE
            eMODIFY
            eDELETE
            [Nothing]
            New_
            Complete
            Invalid
            DeleteRecoverable
            Created
            Modified
            EditOnly
            EditAdd
            Execute
        End Enum
        Public Enum SendModeType
            LDAP
            BOX
            FXO
            Broadcast
            Util
            DB
            NETWORK_FAX
            INTERNET_FAX
            IP_ADDRESS_FAX
        End Enum
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth
    Public Class CAuthSetting
        Public Property EditFlag As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag
        Public Property CommonMode As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CCommonMode
        Public Property AuthMode As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CAuthMode
        Public Property TrackMode As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTrackMode
        Public Property PublicUserSetting As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CAuthUserSetting
    End Class

    Public Class CTrackInfo
        Public Property EditFlag As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag
        Public Property TrackSetting As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTrackSetting
        Public Property TrackCounter As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTrackCounter
        Public Property IsExecuteCounterClear As String
    End Class

    Public Class CTrackInfoCollection
        Inherits System.Collections.CollectionBase

        Public Function Add(ByVal item As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfo) As Integer
            Return List.Add(item)
        End Function

        Default Public Property Item(ByVal index As Integer) As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfo
            Get
                Return CType(List(index), Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfo)
            End Get
            Set(ByVal value As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfo)
                List(index) = value
            End Set
        End Property
    End Class

    Public Class CUserAuthData
        Public Property DeviceAuthMethod As String
        Public Property AuthNo As String
        Public Property AuthDataSize As String
        Public Property AuthData As String
        Public Property CardType As String
    End Class

    Public Class CUserInfo
        Public Property EditFlag As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag
        Public Property AuthUserSetting As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CAuthUserSetting
        Public Property AuthCounter As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CAuthCounter
        Public Property IsExecuteCounterClear As String
        Public Property UserAuthData As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CUserAuthData
    End Class

    Public Class CUserInfoCollection
        Inherits System.Collections.CollectionBase

        Public Function Add(ByVal item As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CUserInfo) As Integer
            Return List.Add(item)
        End Function

        Default Public Property Item(ByVal index As Integer) As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CUserInfo
            Get
                Return CType(List(index), Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CUserInfo)
            End Get
            Set(ByVal value As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CUserInfo)
                List(index) = value
            End Set
        End Property
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter
    Public Class CActiveDirectoryDomainInfo
        Public Property Index As String
        Public Property Entry As String
        Public Property ActiveDirectoryDomain As String
    End Class

    Public Class CActiveDirectoryDomainInfoList
        Inherits System.Collections.CollectionBase

        Public Function Add(ByVal item As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As Integer
            Return List.Add(item)
        End Function

        Default Public Property Item(ByVal index As Integer) As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            Get
                Return CType(List(index), Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo)
            End Get
            Set(ByVal value As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo)
                List(index) = value
            End Set
        End Property
    End Class

    Public Class CActiveDirectoryInfo
        Public Property ActiveDirectoryDomain As String
    End Class

    Public Class CAuthCounter
        Public Property AuthNo As String
        Public Property UserType As String
        Public Property TotalCounterList As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection
        Public Property CopyCounterList As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection
        Public Property PrintCounterList As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection
        Public Property ScanFaxCounterList As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection
        Public Property TotalSizeCounterList As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounterCollection
    End Class

    Public Class CAuthMode
        Public Property AuthType As String
        Public Property IsListOn As Boolean
        Public Property AssignedAuthUser As String
        Public Property IsPublicUser As Boolean
        Public Property IsBoxAdmin As Boolean
        Public Property ServerSetting As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CServerSetting
        Public Property ListOn As String
        Public Property PublicUser As String
        Public Property BoxAdmin As String
    End Class

    Public Class CAuthUserSetting
        Public Property AuthNo As String
        Public Property UserType As String
        Public Property Address As String
        Public Property UserName As String
        Public Property OverWritePassword As String
        Public Property Password As String
        Public Property TargetTrackType As String
        Public Property TrackID As String
        Public Property TrackName As String
        Public Property FunctionLimit As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CFunctionLimit
        Public Property TotalPrint As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTotalPrint
        Public Property BwPrint As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CBwPrint
        Public Property ColorPrint As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CColorPrint
        Public Property ColorSend As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CUserColorSend
        Public Property BoxNumberLimit As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CBoxNumberLimit
        Public Property ReferLicence As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address.Parameter.CReferLicence
        Public Property CardAuthData As String
    End Class

    Public Class CAuthenticationServerInfo
        Public Property Index As String
        Public Property IsEntryInfo As String
        Public Property ServerType As String
        Public Property ServerName As String
        Public Property ActiveDirectoryInfo As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryInfo
        Public Property EditFlag As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag
        Public Property NdsInfo As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CNdsInfo
        Public Property NtlmInfo As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CNtlmInfo
    End Class

    Public Class CAuthenticationServerInfoList
        Inherits System.Collections.CollectionBase

        Public Function Add(ByVal item As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CAuthenticationServerInfo) As Integer
            Return List.Add(item)
        End Function

        Default Public Property Item(ByVal index As Integer) As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CAuthenticationServerInfo
            Get
                Return CType(List(index), Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CAuthenticationServerInfo)
            End Get
            Set(ByVal value As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CAuthenticationServerInfo)
                List(index) = value
            End Set
        End Property
    End Class

    Public Class CBoxNumberLimit
        Public Property IsLimitOn As String
        Public Property Limit As String
        Public Property LimitOn As String
        Public Property LimitValue As String
    End Class

    Public Class CBwPrint
        Public Property IsLimitOn As Boolean
        Public Property IsPrint As Boolean
        Public Property Limit As String
        Public Property LimitOn As String
        Public Property Print As String
    End Class

    Public Class CColorPrint
        Public Property IsLimitOn As Boolean
        Public Property IsPrint As Boolean
        Public Property Limit As String
        Public Property LimitOn As String
        Public Property Print As String
    End Class

    Public Class CColorSend
        Public Property IsSend As Boolean
    End Class

    Public Class CCommonMode
        Public Property LimitAction As String
        Public Property IsNoAuthPrintOn As Boolean
        Public Property IsNoAuthPullScanOn As Boolean
        Public Property NoAuthPrintOn As String
        Public Property NoAuthPullScanOn As String
    End Class

    Public Class CFunctionLimit
        Public Property IsEnablePrint As Boolean
        Public Property IsEnableScan As Boolean
        Public Property IsEnableFaxSend As Boolean
        Public Property IsEnableCopy As Boolean
        Public Property IsEnablePrintSend As Boolean
        Public Property IsEnableBox As Boolean
        Public Property IsEnableScanToUsb As String
        Public Property IsEnableAddressManualInput As String
        Public Property EnablePrint As String
        Public Property EnableScan As String
        Public Property EnableFaxSend As String
        Public Property EnableCopy As String
        Public Property EnablePrintSend As String
        Public Property EnableBox As String
    End Class

    Public Class CNdsInfo
        Public Property NdsTree As String
        Public Property NdsContext As String
    End Class

    Public Class CNtlmInfo
        Public Property NtlmDomain As String
    End Class

    Public Class CServerSetting
        Public Property ServerType As String
        Public Property FunctionLimit As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CFunctionLimit
        Public Property ActiveDirectoryDomain As String
        Public Property NtlmDomain As String
        Public Property NdsTree As String
        Public Property NdsContext As String
        Public Property AuthenticationWithPassword As String
        Public Property DefaultActiveDirectoryDomain As String
        Public Property ActiveDirectoryDomainInfoList As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList
        Public Property AuthenticationServerInfoList As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CAuthenticationServerInfoList
        Public Property DefaultServer As String
    End Class

    Public Class CSizeCounter
        Public Property SizeCode As String
        Public Property Count As String
    End Class

    Public Class CSizeCounterCollection
        Inherits System.Collections.CollectionBase

        Public Function Add(ByVal item As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter) As Integer
            Return List.Add(item)
        End Function

        Default Public Property Item(ByVal index As Integer) As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter
            Get
                Return CType(List(index), Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter)
            End Get
            Set(ByVal value As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter)
                List(index) = value
            End Set
        End Property
    End Class

    Public Class CTotalPrint
        Public Property Limit As String
        Public Property IsLimitOn As Boolean
        Public Property LimitOn As String
    End Class

    Public Class CTrackCounter
        Public Property TrackID As String
        Public Property TrackType As String
        Public Property TotalCounterList As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection
        Public Property CopyCounterList As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection
        Public Property PrintCounterList As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection
        Public Property ScanFaxCounterList As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection
        Public Property TotalSizeCounterList As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounterCollection
    End Class

    Public Class CTrackMode
        Public Property TrackType As String
    End Class

    Public Class CTrackSetting
        Public Property TrackID As String
        Public Property TrackType As String
        Public Property TrackName As String
        Public Property TrackInfo As String
        Public Property EnableTrackPassword As String
        Public Property TrackPassword As String
        Public Property TotalPrint As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTotalPrint
        Public Property BwPrint As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CBwPrint
        Public Property ColorPrint As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CColorPrint
        Public Property ColorSend As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CColorSend
        Public Property BoxNumberLimit As New Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CBoxNumberLimit
    End Class

    Public Class CTypeCounter
        Public Property CounterType As String
        Public Property Count As String
    End Class

    Public Class CTypeCounterCollection
        Inherits System.Collections.CollectionBase

        Public Function Add(ByVal item As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter) As Integer
            Return List.Add(item)
        End Function

        Default Public Property Item(ByVal index As Integer) As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter
            Get
                Return CType(List(index), Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter)
            End Get
            Set(ByVal value As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter)
                List(index) = value
            End Set
        End Property
    End Class

    Public Class CUserColorSend
        Public Property IsSend As Boolean
        Public Property Send As String
    End Class

    Public Class CUserReferLicenceGroup
        Public Property ReferGroupNo As String
    End Class
End Namespace
