' Converts V4.0.1 weekly timer settings to V2.3: the timer itself, its setting collection, lunch
' time and over time. Each value goes through the V4.0.1-to-V3.0 converter and then the
' V3.0-to-V2.3 converter. The three single-item methods first make sure a V2.3 destination exists,
' so their final stage never receives Nothing. The list method has no destination at all.
Namespace V401toV23.Admin
    Public Class CWeeklyTimer
        ''' <summary>
        ''' WeeklyTimerの変換処理
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem _
            (ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer _
            , ByRef dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer _
            ) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer

            Dim value As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer
            ' The V3.0 stage runs with Nothing as destination, before dest is checked.
            value = V401toV30.Admin.CWeeklyTimer.ConvertItem(source, Nothing)
            ' When the caller passes Nothing, a new V2.3 timer is created here. Because dest is
            ' ByRef, the caller's variable then refers to this new object, which is also what the
            ' V2.3 stage receives.
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer
            End If
            Return V30toV23.Admin.CWeeklyTimer.ConvertItem(value, dest)

        End Function

        ''' <summary>
        ''' コレクション変換処理
        ''' </summary>
        ''' <param name="sourceList">入力元のコレクション</param>
        ''' <returns>変換されたコレクション</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection _
            ) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            Dim value As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            ' No destination is involved; the V3.0 collection goes directly to the V2.3 list
            ' converter, and that converter's result is returned.
            value = V401toV30.Admin.CWeeklyTimer.ConvertList(sourceList)

            Return V30toV23.Admin.CWeeklyTimer.ConvertList(value)

        End Function

        ''' <summary>
        ''' LunchTimeの変換処理
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertLunchTime _
            (ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime _
            , ByRef dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime _
            ) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime

            Dim value As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime
            value = V401toV30.Admin.CWeeklyTimer.ConvertLunchTime(source, Nothing)

            ' Same rule as ConvertItem: a missing lunch time destination is created here and,
            ' through ByRef, becomes the caller's variable as well.
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime
            End If
            Return V30toV23.Admin.CWeeklyTimer.ConvertLunchTime(value, dest)

        End Function

        ''' <summary>
        ''' OverTimeの変換処理
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertOverTime _
            (ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime _
            , ByRef dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime _
            ) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime

            Dim value As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime
            value = V401toV30.Admin.CWeeklyTimer.ConvertOverTime(source, Nothing)
            ' Over time is handled the same way. For a call with dest = Nothing, the caller ends
            ' up holding a new COverTime, and that same object was passed to the V2.3 stage.
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime
            End If

            Return V30toV23.Admin.CWeeklyTimer.ConvertOverTime(value, dest)

        End Function

    End Class
End Namespace
