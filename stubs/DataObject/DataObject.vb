' Stand-in for the outside assembly DRADEVIO.bt.psa.v2.DataObject (the data objects of that format version).
' It holds only the members that this library calls.

Namespace DRADEVIO.bt.psa.v2.DataObject
    Public Class CDevice
        Public Property FWVersion As String
        Public Property HostAddress As String
        Public Property MacAddress As String
        Public Property ModelName As String
        Public Property SysName As String
        Public Property SysObjectId As String
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v2.DataObject.Device
    Public Class CDeviceData
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v2.DataObject.Device.Address
    Public Class CAbbr
    End Class

    Public Class CAbbrCollection
        Inherits System.Collections.CollectionBase

        Public Function Add(ByVal item As Global.DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbr) As Integer
            Return List.Add(item)
        End Function

        Default Public Property Item(ByVal index As Integer) As Global.DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbr
            Get
                Return CType(List(index), Global.DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbr)
            End Get
            Set(ByVal value As Global.DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbr)
                List(index) = value
            End Set
        End Property
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network
    Public Class CIPFiltering
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.Parameter
    Public Class CFilteringAddressRange
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent
    Public Class CWeeklyTimer
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter
    Public Class CLunchTime
    End Class

    Public Class COverTime
    End Class

    Public Class CWeeklyTimerSetting
    End Class

    Public Class CWeeklyTimerSettingCollection
        Inherits System.Collections.CollectionBase

        Public Function Add(ByVal item As Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting) As Integer
            Return List.Add(item)
        End Function

        Default Public Property Item(ByVal index As Integer) As Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
            Get
                Return CType(List(index), Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting)
            End Get
            Set(ByVal value As Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting)
                List(index) = value
            End Set
        End Property
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v2.DataObject.Device.Common
    Public Class CEnumDefine
        Public Enum EEditFlag
            None
            Change
            NonEdit
            Renew
            AlreadyRegistration
            AsProvided
            RegistrationNew
            Refresh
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
            Delete
            Nochange
            Move
            New_
            Update
            Requested
            Arrival
            Add
            Replace
            Remove
            Import
            Export
            Test
            eAdd
            eNone
            eModify
            eDelete
            eGroupDelete
            eRegister
            eRename
        End Enum
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth
    Public Class CAuthSetting
    End Class

    Public Class CTrackInfo
    End Class

    Public Class CTrackInfoCollection
        Inherits System.Collections.CollectionBase

        Public Function Add(ByVal item As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfo) As Integer
            Return List.Add(item)
        End Function

        Default Public Property Item(ByVal index As Integer) As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfo
            Get
                Return CType(List(index), Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfo)
            End Get
            Set(ByVal value As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfo)
                List(index) = value
            End Set
        End Property
    End Class

    Public Class CUserInfo
        Public Property AuthUserSetting As New Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CAuthUserSetting
    End Class

    Public Class CUserInfoCollection
        Inherits System.Collections.CollectionBase

        Public Function Add(ByVal item As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfo) As Integer
            Return List.Add(item)
        End Function

        Default Public Property Item(ByVal index As Integer) As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfo
            Get
                Return CType(List(index), Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfo)
            End Get
            Set(ByVal value As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfo)
                List(index) = value
            End Set
        End Property
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter
    Public Class CActiveDirectoryDomainInfo
    End Class

    Public Class CAuthUserSetting
        Public Property FunctionLimit As New Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CFunctionLimit
    End Class

    Public Class CFunctionLimit
        Public Property IsEnableOther As String
    End Class

    Public Class CSizeCounter
    End Class

    Public Class CTrackSetting
    End Class

    Public Class CTypeCounter
    End Class
End Namespace
