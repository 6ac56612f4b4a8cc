' Converts weekly-timer settings, the timer setting list, lunch time and overtime from V32 to V20
' by chaining the V32toV30, V30toV23 and V23toV20 converters. Each intermediate starts as Nothing,
' so the first two steps supply their own objects. The single-object methods create the V20
' destination here when the caller passes Nothing. The final step therefore always receives an
' existing object, which is also written back through the ByRef parameter.
Imports V32 = DRADEVIO.bt.psa.v3.DataObjectV32
Imports V30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports V23 = DRADEVIO.bt.psa.v2.DataObjectV23
Imports V20 = DRADEVIO.bt.psa.v2.DataObject
Imports V23toV20 = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20

Namespace V32toV20.Admin
''' <summary>週間タイマーのデータ変換クラス</summary>
Public Class CWeeklyTimer

#Region " Public Method "

    ''' <summary>
    ''' SourceのCWeeklyTimerをDestのCWeeklyTimerに変換する
    ''' </summary>
    ''' <param name="source">変換元CWeeklyTimer</param>
    ''' <returns>変換先CWeeklyTimer</returns>
    ''' <remarks>変換元→変換先</remarks>
    Public Shared Function ConvertItem( _
        ByVal source As V32.Device.AdminSetting.Permanent.CWeeklyTimer, _
        ByRef dest As V20.Device.AdminSetting.Permanent.CWeeklyTimer _
    ) As V20.Device.AdminSetting.Permanent.CWeeklyTimer

        ' These locals only carry data between the chained steps and are never returned.
        Dim v30CWeeklyTimer As V30.Device.AdminSetting.Permanent.CWeeklyTimer = Nothing
        Dim v23CWeeklyTimer As V23.Device.AdminSetting.Permanent.CWeeklyTimer = Nothing

        ' Runs inside out: V32 to V30 first, then V30 to V23.
        v23CWeeklyTimer = V30toV23.Admin.CWeeklyTimer.ConvertItem( _
            V32toV30.Admin.CWeeklyTimer.ConvertItem(source, v30CWeeklyTimer), v23CWeeklyTimer)
        ' The destination is created before the final call, so the caller's variable holds the
        ' converted object even when it was Nothing.
        If dest Is Nothing Then dest = New V20.Device.AdminSetting.Permanent.CWeeklyTimer
        ConvertItem = V23toV20.Admin.CWeeklyTimer.ConvertItem(v23CWeeklyTimer, dest)

    End Function

    ''' <summary>
    ''' SourceのCWeeklyTimerSettingをDestのCWeeklyTimerSettingに変換する
    ''' </summary>
    ''' <param name="sourceList">変換元CWeeklyTimerSetting</param>
    ''' <returns>変換先CWeeklyTimerSetting</returns>
    ''' <remarks>変換元→変換先</remarks>
    Public Shared Function ConvertList( _
        ByVal sourceList As V32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection _
    ) As V20.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

        Dim v23CWeeklyTimerSettingCollection As V23.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
        Dim V20CWeeklyTimerSettingCollection As V20.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

        ' The list path takes no destination. Each stage returns a new collection, and the V20
        ' collection is returned as is.
        v23CWeeklyTimerSettingCollection = V30toV23.Admin.CWeeklyTimer.ConvertList( _
            V32toV30.Admin.CWeeklyTimer.ConvertList(sourceList))
        V20CWeeklyTimerSettingCollection = V23toV20.Admin.CWeeklyTimer.ConvertList(v23CWeeklyTimerSettingCollection)
        Return V20CWeeklyTimerSettingCollection

    End Function

    ''' <summary>
    ''' SourceのCWeeklyTimerLunchTimeをDestのCWeeklyTimerLunchTimeに変換する
    ''' </summary>
    ''' <param name="source">変換元CWeeklyTimerLunchTime</param>
    ''' <returns>変換先CWeeklyTimerLunchTime</returns>
    ''' <remarks>変換元→変換先</remarks>
    Public Shared Function ConvertLunchTime( _
        ByVal source As V32.Device.AdminSetting.Permanent.Parameter.CLunchTime, _
        ByRef dest As V20.Device.AdminSetting.Permanent.Parameter.CLunchTime _
    ) As V20.Device.AdminSetting.Permanent.Parameter.CLunchTime

        Dim v30LunchTime As V30.Device.AdminSetting.Permanent.Parameter.CLunchTime = Nothing
        Dim v23LunchTime As V23.Device.AdminSetting.Permanent.Parameter.CLunchTime = Nothing

        v23LunchTime = V30toV23.Admin.CWeeklyTimer.ConvertLunchTime( _
            V32toV30.Admin.CWeeklyTimer.ConvertLunchTime(source, v30LunchTime), v23LunchTime)
        ' Same pattern as ConvertItem: the destination is guaranteed before the V23toV20
        ' lunch-time step fills it.
        If dest Is Nothing Then
            dest = New V20.Device.AdminSetting.Permanent.Parameter.CLunchTime
        End If
        ConvertLunchTime = V23toV20.Admin.CWeeklyTimer.ConvertLunchTime(v23LunchTime, dest)

    End Function

    ''' <summary>
    ''' SourceのCWeeklyTimerOverTimeをDestのCWeeklyTimerOverTimeに変換する
    ''' </summary>
    ''' <param name="source">変換元CWeeklyTimerOverTime</param>
    ''' <returns>変換先CWeeklyTimerOverTime</returns>
    ''' <remarks>変換元→変換先</remarks>
    Public Shared Function ConvertOverTime( _
        ByVal source As V32.Device.AdminSetting.Permanent.Parameter.COverTime, _
        ByRef dest As V20.Device.AdminSetting.Permanent.Parameter.COverTime _
    ) As V20.Device.AdminSetting.Permanent.Parameter.COverTime

        Dim v30OverTime As V30.Device.AdminSetting.Permanent.Parameter.COverTime = Nothing
        Dim v23OverTime As V23.Device.AdminSetting.Permanent.Parameter.COverTime = Nothing

        ' Overtime goes through the same three steps as lunch time.
        v23OverTime = V30toV23.Admin.CWeeklyTimer.ConvertOverTime( _
            V32toV30.Admin.CWeeklyTimer.ConvertOverTime(source, v30OverTime), v23OverTime)
        ' Creating the object here means the caller's variable is filled even when it was passed
        ' as Nothing.
        If dest Is Nothing Then
            dest = New V20.Device.AdminSetting.Permanent.Parameter.COverTime
        End If
        ConvertOverTime = V23toV20.Admin.CWeeklyTimer.ConvertOverTime(v23OverTime, dest)

    End Function

#End Region

End Class
End Namespace
