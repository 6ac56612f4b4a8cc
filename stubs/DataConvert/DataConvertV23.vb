' Stand-in for the outside assembly DRADEVIO.bt.psa.v2.DataConvertV23 (an older converter of the same product line).
' It holds only the members that this library calls; each builds the target object from the source by property name.

Namespace DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23
    Public Class CConvertDevice
        Public Shared Function DataDataToV23(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObject.Device.CDeviceData) As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.CDeviceData
            Return CType(Global.Stubs.CMapByName.Fill(source, Nothing, GetType(Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.CDeviceData)), Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.CDeviceData)
        End Function
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Address
    Public Class CAbbr
        Public Shared Function CreateCollection(ByVal sourceList As Global.DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbrCollection) As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbrCollection
            Return CType(Global.Stubs.CMapByName.Fill(sourceList, Nothing, GetType(Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbrCollection)), Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbrCollection)
        End Function

        Public Shared Function ConvertItem(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbr, ByRef dest As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbr) As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbr
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbr)), Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbr)
            Return dest
        End Function
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Admin
    Public Class CIPFiltering
        Public Shared Function ConvertItem(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.CIPFiltering, ByRef dest As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.CIPFiltering) As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.CIPFiltering
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.CIPFiltering)), Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.CIPFiltering)
            Return dest
        End Function

        Public Shared Function ConvertList(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            Return CType(Global.Stubs.CMapByName.Fill(source, Nothing, GetType(Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.Parameter.CFilteringAddressRange)), Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.Parameter.CFilteringAddressRange)
        End Function
    End Class

    Public Class CWeeklyTimer
        Public Shared Function ConvertItem(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.CWeeklyTimer, ByRef dest As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer) As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer)), Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer)
            Return dest
        End Function

        Public Shared Function ConvertList(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Return CType(Global.Stubs.CMapByName.Fill(source, Nothing, GetType(Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection)), Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection)
        End Function

        Public Shared Function ConvertLunchTime(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.CLunchTime, ByRef dest As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime) As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime)), Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime)
            Return dest
        End Function

        Public Shared Function ConvertOverTime(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.COverTime, ByRef dest As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime) As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime)), Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime)
            Return dest
        End Function
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth
    Public Class CAuthSetting
        Public Shared Function ConvertItem(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CAuthSetting, ByRef dest As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CAuthSetting) As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CAuthSetting
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CAuthSetting)), Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CAuthSetting)
            Return dest
        End Function

        Public Shared Function ConvertList(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo, ByRef dest As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo)), Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo)
            Return dest
        End Function
    End Class

    Public Class CTrack
        Public Shared Function CreateCollection(ByVal sourceList As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfoCollection) As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfoCollection
            Return CType(Global.Stubs.CMapByName.Fill(sourceList, Nothing, GetType(Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfoCollection)), Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfoCollection)
        End Function

        Public Shared Function ConvertItem(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfo, ByRef dest As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfo) As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfo
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfo)), Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfo)
            Return dest
        End Function

        Public Shared Function ConvertTrackSetting(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTrackSetting, ByRef dest As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTrackSetting) As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTrackSetting
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTrackSetting)), Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTrackSetting)
            Return dest
        End Function

        Public Shared Function ConvertTypeCounter(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter) As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter)), Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter)
            Return dest
        End Function

        Public Shared Function ConvertSizeCounter(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter) As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter)), Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter)
            Return dest
        End Function
    End Class

    Public Class CUser
        Public Shared Function CreateCollection(ByVal sourceList As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfoCollection) As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfoCollection
            Return CType(Global.Stubs.CMapByName.Fill(sourceList, Nothing, GetType(Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfoCollection)), Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfoCollection)
        End Function

        Public Shared Function ConvertItem(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfo, ByRef dest As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfo) As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfo
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfo)), Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfo)
            Return dest
        End Function

        Public Shared Function ConvertAuthUserSetting(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CAuthUserSetting, ByRef dest As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CAuthUserSetting) As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CAuthUserSetting
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CAuthUserSetting)), Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CAuthUserSetting)
            Return dest
        End Function

        Public Shared Function ConvertTypeCounter(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter) As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter)), Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter)
            Return dest
        End Function

        Public Shared Function ConvertSizeCounter(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter) As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter)), Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter)
            Return dest
        End Function
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20
    Public Class CConvertDevice
        Public Shared Function DataDataToV23(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.CDeviceData) As Global.DRADEVIO.bt.psa.v2.DataObject.Device.CDeviceData
            Return CType(Global.Stubs.CMapByName.Fill(source, Nothing, GetType(Global.DRADEVIO.bt.psa.v2.DataObject.Device.CDeviceData)), Global.DRADEVIO.bt.psa.v2.DataObject.Device.CDeviceData)
        End Function
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Address
    Public Class CAbbr
        Public Shared Function CreateCollection(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbrCollection) As Global.DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbrCollection
            Return CType(Global.Stubs.CMapByName.Fill(source, Nothing, GetType(Global.DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbrCollection)), Global.DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbrCollection)
        End Function

        Public Shared Function MoveCollection(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbrCollection, ByRef destList As Global.DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbrCollection, ByVal intStartIndex As Integer) As Integer
            Return Global.Stubs.CMapByName.Move(source, destList, intStartIndex)
        End Function

        Public Shared Function ConvertItem(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.Address.CAbbr, ByRef dest As Global.DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbr) As Global.DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbr
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbr)), Global.DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbr)
            Return dest
        End Function
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Admin
    Public Class CIPFiltering
        Public Shared Function ConvertItem(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.CIPFiltering, ByRef dest As Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.CIPFiltering) As Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.CIPFiltering
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.CIPFiltering)), Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.CIPFiltering)
            Return dest
        End Function

        Public Shared Function ConvertList(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            Return CType(Global.Stubs.CMapByName.Fill(source, Nothing, GetType(Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.Parameter.CFilteringAddressRange)), Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.Parameter.CFilteringAddressRange)
        End Function
    End Class

    Public Class CWeeklyTimer
        Public Shared Function ConvertItem(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer, ByRef dest As Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.CWeeklyTimer) As Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.CWeeklyTimer
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.CWeeklyTimer)), Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.CWeeklyTimer)
            Return dest
        End Function

        Public Shared Function ConvertList(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Return CType(Global.Stubs.CMapByName.Fill(source, Nothing, GetType(Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection)), Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection)
        End Function

        Public Shared Function ConvertLunchTime(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime, ByRef dest As Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.CLunchTime) As Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.CLunchTime
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.CLunchTime)), Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.CLunchTime)
            Return dest
        End Function

        Public Shared Function ConvertOverTime(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime, ByRef dest As Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.COverTime) As Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.COverTime
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.COverTime)), Global.DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.COverTime)
            Return dest
        End Function
    End Class
End Namespace

Namespace DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth
    Public Class CAuthSetting
        Public Shared Function ConvertItem(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CAuthSetting, ByRef dest As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CAuthSetting) As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CAuthSetting
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CAuthSetting)), Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CAuthSetting)
            Return dest
        End Function

        Public Shared Function ConvertList(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            Return CType(Global.Stubs.CMapByName.Fill(source, Nothing, GetType(Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo)), Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo)
        End Function
    End Class

    Public Class CTrack
        Public Shared Function CreateCollection(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfoCollection) As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfoCollection
            Return CType(Global.Stubs.CMapByName.Fill(source, Nothing, GetType(Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfoCollection)), Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfoCollection)
        End Function

        Public Shared Function MoveCollection(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfoCollection, ByRef destList As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfoCollection, ByVal intStartIndex As Integer) As Integer
            Return Global.Stubs.CMapByName.Move(source, destList, intStartIndex)
        End Function

        Public Shared Function ConvertItem(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfo, ByVal dest As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfo) As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfo
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfo)), Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfo)
            Return dest
        End Function

        Public Shared Function ConvertTrackSetting(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTrackSetting, ByRef dest As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTrackSetting) As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTrackSetting
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTrackSetting)), Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTrackSetting)
            Return dest
        End Function

        Public Shared Function ConvertTypeCounter(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter) As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter)), Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter)
            Return dest
        End Function

        Public Shared Function ConvertSizeCounter(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter) As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter)), Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter)
            Return dest
        End Function
    End Class

    Public Class CUser
        Public Shared Function CreateCollection(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfoCollection) As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfoCollection
            Return CType(Global.Stubs.CMapByName.Fill(source, Nothing, GetType(Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfoCollection)), Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfoCollection)
        End Function

        Public Shared Function MoveCollection(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfoCollection, ByRef destList As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfoCollection, ByVal intStartIndex As Integer) As Integer
            Return Global.Stubs.CMapByName.Move(source, destList, intStartIndex)
        End Function

        Public Shared Function ConvertItem(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfo, ByVal dest As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfo) As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfo
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfo)), Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfo)
            Return dest
        End Function

        Public Shared Function ConvertAuthUserSetting(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CAuthUserSetting, ByRef dest As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CAuthUserSetting) As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CAuthUserSetting
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CAuthUserSetting)), Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CAuthUserSetting)
            Return dest
        End Function

        Public Shared Function ConvertTypeCounter(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter) As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter)), Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter)
            Return dest
        End Function

        Public Shared Function ConvertSizeCounter(ByVal source As Global.DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter) As Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter
            dest = CType(Global.Stubs.CMapByName.Fill(source, dest, GetType(Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter)), Global.DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter)
            Return dest
        End Function
    End Class
End Namespace
