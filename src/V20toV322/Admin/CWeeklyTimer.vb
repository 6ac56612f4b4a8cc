' Converts weekly timer settings, including lunch and overtime periods, from v2.0 to v3.22. Each
' method runs the same three-stage chain: v2.0 to v2.3, then v2.3 to v4.0, then v4.0 to v3.22, and
' returns the final stage's result. Intermediate objects exist only as locals within one call. No
' state is shared between the methods, so they may be called in any order.
Imports V20 = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Admin
Imports V40 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV40.Admin
Imports V322 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV322.Admin
Imports Data322 = DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent
Imports Data20 = DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent


Namespace V20toV322.Admin
    Public Class CWeeklyTimer
        ''' <summary>
        ''' 曜日別時間帯設定クラスを変換する
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As Data20.CWeeklyTimer, ByRef dest As Data322.CWeeklyTimer) As Data322.CWeeklyTimer
            Dim Result As Data322.CWeeklyTimer
            Dim Result_V40 As DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer
            ' The inner two stages receive Nothing as their destination; dest is handed only to
            ' the final stage below.
            Result_V40 = V40.CWeeklyTimer.ConvertItem(V20.CWeeklyTimer.ConvertItem(source, Nothing), Nothing)

            Result = V322.CWeeklyTimer.ConvertItem(Result_V40, dest)

            Return Result
        End Function
        ''' <summary>
        ''' 曜日別時間帯設定コレクションを変換する
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As Data20.Parameter.CWeeklyTimerSettingCollection) As Data322.Parameter.CWeeklyTimerSettingCollection
            Dim Result As Data322.Parameter.CWeeklyTimerSettingCollection
            Dim Result_V40 As DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            ' The timer setting collection is converted through v2.3 and v4.0 before the v3.22
            ' collection is built, and no destination collection is involved.
            Result_V40 = V40.CWeeklyTimer.ConvertList(V20.CWeeklyTimer.ConvertList(source))
            Result = V322.CWeeklyTimer.ConvertList(Result_V40)


            Return Result
        End Function
        ''' <summary>
        ''' 昼休み設定時間帯クラスを変換する
        ''' </summary>
        Public Shared Function ConvertLunchTime(ByVal source As Data20.Parameter.CLunchTime, ByRef dest As Data322.Parameter.CLunchTime) As Data322.Parameter.CLunchTime
            Dim Result As Data322.Parameter.CLunchTime
            Dim Result_V40 As DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime
            ' Lunch time follows the same chain as the timer item, and each stage sees only the
            ' previous stage's output. A lunch field therefore reaches v3.22 only if every stage
            ' carries it across.
            Result_V40 = V40.CWeeklyTimer.ConvertLunchTime(V20.CWeeklyTimer.ConvertLunchTime(source, Nothing), Nothing)

            Result = V322.CWeeklyTimer.ConvertLunchTime(Result_V40, dest)

            Return Result
        End Function
        ''' <summary>
        ''' 残業設定時間帯クラスを変換する
        ''' </summary>
        Public Shared Function ConvertOverTime(ByVal source As Data20.Parameter.COverTime, ByRef dest As Data322.Parameter.COverTime) As Data322.Parameter.COverTime
            Dim Result As Data322.Parameter.COverTime
            Dim Result_V40 As DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime

            ' Overtime is converted the same way, with dest passed ByRef from the caller straight
            ' to the v4.0 to v3.22 stage.
            Result_V40 = V40.CWeeklyTimer.ConvertOverTime(V20.CWeeklyTimer.ConvertOverTime(source, Nothing), Nothing)

            Result = V322.CWeeklyTimer.ConvertOverTime(Result_V40, dest)

            Return Result
        End Function
    End Class
End Namespace
