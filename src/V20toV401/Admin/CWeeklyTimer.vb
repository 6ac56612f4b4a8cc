' Converts v2 weekly-timer settings, and the lunch-time and overtime parts within them, to v4.0.1.
' Each method feeds its input through the V20toV23, V23toV30 and V30toV401 CWeeklyTimer converters
' in that order and returns what the last one gives back. All field mapping therefore happens in
' those converters.
Option Strict On
Option Explicit On
Option Compare Binary

Imports DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity
Imports DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent
Imports DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter

Namespace V20toV401.Admin
    Public Class CWeeklyTimer
        Public Shared Function ConvertItem(ByVal source As v2.DataObject.Device.AdminSetting.Permanent.CWeeklyTimer, ByRef dest As v4.DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer) As DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer
            ' Only the final step receives the caller's dest, and the v2.3 and v3.0 intermediates
            ' are requested with a Nothing destination.
            Return V30toV401.Admin.CWeeklyTimer.ConvertItem(V23toV30.Admin.CWeeklyTimer.ConvertItem(V20toV23.Admin.CWeeklyTimer.ConvertItem(source, Nothing), Nothing), dest)
        End Function
        Public Shared Function ConvertList(ByVal source As v2.DataObject.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            ' The setting collection is converted without a destination, so the returned v4.0.1
            ' collection is whatever the V30toV401 step builds.
            Return V30toV401.Admin.CWeeklyTimer.ConvertList(V23toV30.Admin.CWeeklyTimer.ConvertList(V20toV23.Admin.CWeeklyTimer.ConvertList(source)))
        End Function
        Public Shared Function ConvertLunchTime(ByVal source As v2.DataObject.Device.AdminSetting.Permanent.Parameter.CLunchTime, _
                                          ByRef dest As DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime) As DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime
            ' The lunch-time parameter goes through the same three-step chain as ConvertItem.
            Return V30toV401.Admin.CWeeklyTimer.ConvertLunchTime(V23toV30.Admin.CWeeklyTimer.ConvertLunchTime(V20toV23.Admin.CWeeklyTimer.ConvertLunchTime(source, Nothing), Nothing), dest)
        End Function
        Public Shared Function ConvertOverTime(ByVal source As v2.DataObject.Device.AdminSetting.Permanent.Parameter.COverTime, _
                                          ByRef dest As DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime) As DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime
            ' Overtime follows the identical pattern, so a new v2 parameter type would need a
            ' matching method in all three step converters before it can be chained here.
            Return V30toV401.Admin.CWeeklyTimer.ConvertOverTime(V23toV30.Admin.CWeeklyTimer.ConvertOverTime(V20toV23.Admin.CWeeklyTimer.ConvertOverTime(source, Nothing), Nothing), dest)
        End Function

    End Class
End Namespace
