' Converts weekly timer settings, and their lunch-time and overtime parameters, from V2.3 to V4.0.
' Each method runs the V23toV30 converter of the same name first and passes its V3.0 result
' straight into the V30toV40 converter, returning what that produces. The V3.0 objects are never
' kept. Items and parameters pass Nothing to the first step and the caller's dest to the second,
' while the list conversion takes no destination at all.
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter

Namespace V23toV40.Admin
    Public Class CWeeklyTimer
        ''' <summary>
        ''' retV30 is passed on exactly as returned, with no test here for Nothing, so how an empty
        ''' intermediate result is treated is decided by the V30toV40 converter.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer
            '変換先作成
            Dim retV30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer = Nothing
            Dim retV40 As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer = Nothing

            'V2.3 -> V3
            retV30 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Admin.CWeeklyTimer.ConvertItem(source, Nothing)
            'V3 -> V4
            retV40 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Admin.CWeeklyTimer.ConvertItem(retV30, dest)

            Return retV40

        End Function
        ''' <summary>
        ''' The setting collection is converted as a whole. The count and order of entries in the
        ''' result are decided by the two delegated converters.
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            '変換先作成
            Dim retV30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim retV40 As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            'V2.3 -> V3
            retV30 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Admin.CWeeklyTimer.ConvertList(source)
            'V3 -> V4
            retV40 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Admin.CWeeklyTimer.ConvertList(retV30)

            Return retV40

        End Function

        ''' <summary>
        ''' Lunch-time parameters follow the item path: the V3.0 step gets Nothing as its
        ''' destination and the ByRef dest is forwarded only to the V3.0-to-V4.0 step.
        ''' </summary>
        Public Shared Function ConvertLunchTime(ByVal source As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime
            '変換先作成
            Dim retV30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime = Nothing
            Dim retV40 As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime = Nothing

            'V2.3 -> V3
            retV30 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Admin.CWeeklyTimer.ConvertLunchTime(source, Nothing)
            'V3 -> V4
            retV40 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Admin.CWeeklyTimer.ConvertLunchTime(retV30, dest)

            Return retV40

        End Function

        ''' <summary>
        ''' Overtime parameters use the same two calls as lunch time. The second call depends on the
        ''' first call's output, so the two cannot be reordered.
        ''' </summary>
        Public Shared Function ConvertOverTime(ByVal source As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime
            '変換先作成
            Dim retV30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime = Nothing
            Dim retV40 As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime = Nothing

            'V2.3 -> V3
            retV30 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Admin.CWeeklyTimer.ConvertOverTime(source, Nothing)
            'V3 -> V4
            retV40 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Admin.CWeeklyTimer.ConvertOverTime(retV30, dest)

            Return retV40

        End Function

    End Class

End Namespace
