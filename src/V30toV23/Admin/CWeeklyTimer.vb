' Converts V30 weekly-timer settings (the timer itself, its setting list, lunch time and overtime)
' to V23 by delegating to the same-named v3 DataConvertV30 V30toV23 Admin converter. For the three
' single-object conversions, it first makes sure a V23 target exists and creates one when dest is
' Nothing, so the converter always receives an object. Because dest is ByRef, a newly created
' object is also left in the caller's variable. The list conversion takes no target and is passed
' straight through.
Imports DRADEVIO.bt.psa.v2
Imports DRADEVIO.bt.psa.v2.DataObjectV23
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter

Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v3.DataObjectV30
Imports DRADEVIO.bt.psa.v3.DataConvertV30

Namespace V30toV23.Admin
Public Class CWeeklyTimer

    ''' <summary>
    ''' WeeklyTimerオブジェクトを変換するメソッド
    ''' </summary>
    ''' <param name="source">変換元のWeeklyTimerオブジェクト</param>
    ''' <param name="dest">変換先のWeeklyTimerオブジェクト(Null可)</param>
    ''' <returns>変換先のWeeklyTimerオブジェクト</returns>
    ''' <remarks>変換先を省略した場合は自動生成</remarks>
    Public Overloads Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer, ByRef dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer
        ' Nothing is allowed for dest, and creating the V23 timer here means the v3 converter is
        ' never handed a missing target.
        If dest Is Nothing Then
            ' Assigning to the ByRef parameter writes the new object back to the caller's
            ' variable, so a caller that passed Nothing holds this object even before the
            ' conversion runs.
            dest = New DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer
        End If
        Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV23.Admin.CWeeklyTimer.ConvertItem(source, dest)
    End Function

    ''' <summary>
    ''' WeeklyTimer設定リストオブジェクトを変換するメソッド
    ''' </summary>
    ''' <param name="sourceList">変換元のWeeklyTimer設定リストオブジェクト</param>
    ''' <returns>変換先のWeeklyTimer設定リストオブジェクト</returns>
    Public Overloads Shared Function ConvertList(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
        ' No dest is accepted, so there is no Nothing check, and the V23 list comes wholly from
        ' the v3 converter.
        Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV23.Admin.CWeeklyTimer.ConvertList(sourceList)
    End Function

    ''' <summary>
    ''' ランチタイムオブジェクトを変換するメソッド
    ''' </summary>
    ''' <param name="source">変換元のランチタイムオブジェクト</param>
    ''' <param name="dest">変換先のランチタイムオブジェクト</param>
    ''' <returns>変換先のランチタイムオブジェクト</returns>
    Public Overloads Shared Function ConvertLunchTime(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime, ByRef dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime
        ' Uses the same guard as ConvertItem: a missing lunch-time target is created and left in
        ' the caller's ByRef variable before delegation.
        If dest Is Nothing Then
            dest = New DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime
        End If
        Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV23.Admin.CWeeklyTimer.ConvertLunchTime(source, dest)
    End Function

    ''' <summary>
    ''' 残業プレリミットオブジェクトを変換するメソッド
    ''' </summary>
    ''' <param name="source">変換元の残業プレリミットオブジェクト</param>
    ''' <param name="dest">変換先の残業プレリミットオブジェクト</param>
    ''' <returns>変換先の残業プレリミットオブジェクト</returns>
    Public Overloads Shared Function ConvertOverTime(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime, ByRef dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime
        ' Uses the same guard for the overtime target, so all three single-object conversions
        ' treat a Nothing dest alike.
        If dest Is Nothing Then
            dest = New DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime
        End If
        Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV23.Admin.CWeeklyTimer.ConvertOverTime(source, dest)
    End Function

End Class
End Namespace
