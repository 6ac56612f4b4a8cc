' Stand-in for the outside assembly DRADEVIO.bt.psa.v2.DataObjectV23 (the data objects of that format version).
' It holds only the members that this library calls.

Namespace DRADEVIO.bt.psa.v2.DataObjectV23
    Public Class CDevice
        Public Property FWVersion As String
        Public Property HostAddress As String
        Public Property MacAddress As String
        Public Property ModelName As String
        Public Property SysName As String
        Public Property SysObjectId As String
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v2.DataObjectV23.Device
    Public Class CDeviceData
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address
    Public Class CAbbr
    End Class

    Public Class CAbbrCollection
        Inherits System.Collections.CollectionBase

        Public Function Add(ByVal item As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbr) As Integer
            Return List.Add(item)
        End Function

        Default Public Property Item(ByVal index As Integer) As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbr
            Get
                Return CType(List(index), Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbr)
            End Get
            Set(ByVal value As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbr)
                List(index) = value
            End Set
        End Property
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network
    Public Class CIPFiltering
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.Parameter
    Public Class CFilteringAddressRange
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent
    Public Class CWeeklyTimer
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter
    Public Class CLunchTime
    End Class

    Public Class COverTime
    End Class

    Public Class CWeeklyTimerSetting
    End Class

    Public Class CWeeklyTimerSettingCollection
        Inherits System.Collections.CollectionBase

        Public Function Add(ByVal item As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting) As Integer
            Return List.Add(item)
        End Function

        Default Public Property Item(ByVal index As Integer) As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
            Get
                Return CType(List(index), Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting)
            End Get
            Set(ByVal value As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting)
                List(index) = value
            End Set
        End Property
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v2.DataObjectV23.Device.Common
    Public Class CEnumDefine
        Public Enum EEditFlag
            None
            [New]
            [Nothing]
            Modified
            NewModified
            Deleted
            NewDeleted
            ModifiedDeleted
            EnableCurrentScreen
            DisableAll
            DisableCurrentScreen
            DisableTopScreen
            Hide
            ShowWithoutGray
            Gray
            Add
            Replace
            Remove
            Import
            Export
            Test
            Delete
            Nochange
            Move
            New_
            Update
            Requested
            Arrival
            eAdd
            eNone
            eModify
            eDelete
            eGroupDelete
            eRegister
            eRename
            Change
            NonEdit
            Renew
            AlreadyRegistration
            AsProvided
            RegistrationNew
            Refresh
        End Enum
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth
    Public Class CAuthSetting
    End Class

    Public Class CTrackInfo
    End Class

    Public Class CTrackInfoCollection
        Inherits System.Collections.CollectionBase

        Public Function Add(ByVal item As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfo) As Integer
            Return List.Add(item)
        End Function

        Default Public Property Item(ByVal index As Integer) As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfo
            Get
                Return CType(List(index), Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfo)
            End Get
            Set(ByVal value As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfo)
                List(index) = value
            End Set
        End Property
    End Class

    Public Class CUserInfo
    End Class

    Public Class CUserInfoCollection
        Inherits System.Collections.CollectionBase

        Public Function Add(ByVal item As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfo) As Integer
            Return List.Add(item)
        End Function

        Default Public Property Item(ByVal index As Integer) As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfo
            Get
                Return CType(List(index), Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfo)
            End Get
            Set(ByVal value As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfo)
                List(index) = value
            End Set
        End Property
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter
    Public Class CActiveDirectoryDomainInfo
    End Class

    Public Class CAuthUserSetting
    End Class

    Public Class CSizeCounter
    End Class

    Public Class CTrackSetting
    End Class

    Public Class CTypeCounter
    End Class
End Namespace
