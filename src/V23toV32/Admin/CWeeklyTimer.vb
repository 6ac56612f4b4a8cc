' Converts weekly timer settings, their setting lists, lunch times and overtimes from V23 to V32.
' Each shared method passes its input through the same-named V23toV30 converter and feeds that
' result to the V30toV32 converter, returning whatever the second stage returns.
Imports v23 = DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent
Imports v32 = DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent
Imports v30 = DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter
Imports v2C = DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter

Namespace V23toV32.Admin
Public Class CWeeklyTimer
    Public Overloads Shared Function ConvertItem(ByVal source As v23.CWeeklyTimer, _
                        ByRef dest As v32.CWeeklyTimer) As v32.CWeeklyTimer

        Return DataConvertV401.UnityToUnity.V30toV32.Admin.CWeeklyTimer.ConvertItem(DataConvertV401.UnityToUnity.V23toV30.Admin.CWeeklyTimer.ConvertItem(source, Nothing), dest)
    End Function

    Public Overloads Shared Function ConvertList(ByVal source As v2C.CWeeklyTimerSettingCollection) _
                                As v30.CWeeklyTimerSettingCollection

        ' ConvertList has no destination argument, so the collection comes wholly from the two
        ' converters.
        Return DataConvertV401.UnityToUnity.V30toV32.Admin.CWeeklyTimer.ConvertList(DataConvertV401.UnityToUnity.V23toV30.Admin.CWeeklyTimer.ConvertList(source))
    End Function

    Public Overloads Shared Function ConvertLunchTime(ByVal source As v2C.CLunchTime, _
                    ByRef dest As v30.CLunchTime) As v30.CLunchTime
        ' Nothing as the first-stage destination makes the intermediate lunch time new on each
        ' call, while dest is given only to the second stage.
        Return DataConvertV401.UnityToUnity.V30toV32.Admin.CWeeklyTimer.ConvertLunchTime(DataConvertV401.UnityToUnity.V23toV30.Admin.CWeeklyTimer.ConvertLunchTime(source, Nothing), dest)
    End Function


    Public Overloads Shared Function ConvertOverTime(ByVal source As v2C.COverTime, _
                        ByRef dest As v30.COverTime) As v30.COverTime

        ' As in ConvertLunchTime, the caller's dest is handed on untouched to the V30toV32 step
        ' only.
        Return DataConvertV401.UnityToUnity.V30toV32.Admin.CWeeklyTimer.ConvertOverTime(DataConvertV401.UnityToUnity.V23toV30.Admin.CWeeklyTimer.ConvertOverTime(source, Nothing), dest)
    End Function

End Class
End Namespace
