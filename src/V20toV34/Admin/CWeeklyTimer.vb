' Upgrades weekly-timer admin settings from the V20 data model to the V34 model by chaining three
' existing converters: V20 to V23 from DataConvertV23, then V23 to V30 and V30 to V34 from
' DataConvertV401. Each method nests the calls, so the innermost stage runs first and its result
' feeds the next. The class keeps no state of its own, and intermediate objects exist only inside
' each call expression.
Imports DRADEVIO.bt.psa.v2
Imports DRADEVIO.bt.psa.v4

Namespace V20toV34.Admin
    ''' <summary>
    ''' Every member is Shared and the class has no fields, so no instance or setup is needed before
    ''' calling any method.
    ''' </summary>
    Public Class CWeeklyTimer
        ''' <summary>
        ''' Convert to Single Data
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DataObject.Device.AdminSetting.Permanent.CWeeklyTimer, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer
            ' The V23 and V30 stages are given Nothing as their destination, and their results are
            ' passed straight on. Only the final V30-to-V34 stage receives the caller's dest, so
            ' what the caller sees in dest is whatever that stage does with it.
            Return DataConvertV401.UnityToUnity.V30toV34.Admin.CWeeklyTimer.ConvertItem(DataConvertV401.UnityToUnity.V23toV30.Admin.CWeeklyTimer.ConvertItem(DataConvertV23.UnityToUnity.V20toV23.Admin.CWeeklyTimer.ConvertItem(source, Nothing), Nothing), dest)
        End Function

        ''' <summary>
        ''' Convert to List Data  
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList(ByVal source As DataObject.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            ' The whole settings collection takes the same three-stage path. There is no
            ' destination parameter, so the returned collection is the one produced by the final
            ' stage.
            Return DataConvertV401.UnityToUnity.V30toV34.Admin.CWeeklyTimer.ConvertList(DataConvertV401.UnityToUnity.V23toV30.Admin.CWeeklyTimer.ConvertList(DataConvertV23.UnityToUnity.V20toV23.Admin.CWeeklyTimer.ConvertList(source)))
        End Function

        ''' <summary>
        ''' Convert to Single Data Lunchtime
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertLunchTime(ByVal source As DataObject.Device.AdminSetting.Permanent.Parameter.CLunchTime, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CLunchTime) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CLunchTime
            ' Lunch-time parameters go through the same three stages as ConvertItem, with Nothing
            ' for both intermediate destinations and dest forwarded only to the last stage.
            Return DataConvertV401.UnityToUnity.V30toV34.Admin.CWeeklyTimer.ConvertLunchTime(DataConvertV401.UnityToUnity.V23toV30.Admin.CWeeklyTimer.ConvertLunchTime(DataConvertV23.UnityToUnity.V20toV23.Admin.CWeeklyTimer.ConvertLunchTime(source, Nothing), Nothing), dest)
        End Function

        ''' <summary>
        ''' Convert to Single Data OverTime
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertOverTime(ByVal source As DataObject.Device.AdminSetting.Permanent.Parameter.COverTime, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.COverTime) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.COverTime
            ' Overtime parameters follow the same path. Each stage consumes the previous stage's
            ' output, so the nesting fixes the order as V20, V23, V30, V34.
            Return DataConvertV401.UnityToUnity.V30toV34.Admin.CWeeklyTimer.ConvertOverTime(DataConvertV401.UnityToUnity.V23toV30.Admin.CWeeklyTimer.ConvertOverTime(DataConvertV23.UnityToUnity.V20toV23.Admin.CWeeklyTimer.ConvertOverTime(source, Nothing), Nothing), dest)
        End Function
    End Class
End Namespace
