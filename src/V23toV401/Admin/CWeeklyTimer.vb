' Converts weekly timer settings from V23 to V401: the whole timer object, its list of timer
' settings, and its lunch-time and overtime parameter objects. Every method passes its V23 input
' to the same-named method of the V23toV30 Admin CWeeklyTimer converter, then feeds the V30 result
' to the V30toV401 one and returns that. Single-object methods pass Nothing to the first hop and
' the caller's dest to the second. ConvertList has no destination in either hop.
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter

Namespace V23toV401.Admin

    ''' <summary>WeeklyTimer変換クラス</summary>
    ''' <remark></remark>
    Public Class CWeeklyTimer

        ''' <summary>子クラスの形態に変換を行います</summary>
        ''' <param name="source">変換元となるデータオブジェクト</param>
        ''' <param name="dest">変換後となるデータオブジェクト格納先(Nothingの場合、生成して返します)</param>
        ''' <returns></returns>
        ''' <remark></remark>
        Public Shared Function ConvertItem( _
                    ByVal source As bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer, _
                    ByRef dest As bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer _
            ) As bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer

            Dim ret As bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer

            Dim param As bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer = source

            ' The first hop builds the V30 timer without any caller-supplied object; the caller's
            ' dest is used only when the V401 timer is produced.
            Dim dest30 As bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Admin.CWeeklyTimer.ConvertItem(param, Nothing)

            ret = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV401.Admin.CWeeklyTimer.ConvertItem(dest30, dest)

            Return ret

        End Function

        ''' <summary>低電力復帰タイマー一覧を詰め替え、返します</summary>
        ''' <param name="source">変換元となるデータオブジェクトの一覧が入ったリスト</param>
        ''' <returns>変換結果を格納した一覧</returns>
        ''' <remark></remark>
        Public Shared Function ConvertList(ByVal source As CWeeklyTimerSettingCollection) As _
        bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            ' The whole V23 timer-setting collection becomes a V30 collection before any V401
            ' entry is built, so a failure in the first stage leaves no partial V401 list.
            Dim v30 As bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Admin.CWeeklyTimer.ConvertList(source)

            Dim ret As bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV401.Admin.CWeeklyTimer.ConvertList(v30)

            Return ret


        End Function

        ''' <summary>ランチタイムのデータを詰め替え、返します</summary>
        ''' <param name="source">変換元となるデータオブジェクト</param>
        ''' <param name="dest">変換後となるデータオブジェクト格納先(Nothingの場合、生成して返します)</param>
        ''' <returns></returns>
        ''' <remark></remark>
        Public Shared Function ConvertLunchTime( _
            ByVal source As CLunchTime, _
            ByRef dest As bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime _
            ) As bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime

            Dim ret As bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime

            Dim param As CLunchTime = source
            ' The lunch-time parameter takes the same two hops, with Nothing as the V30
            ' destination and the caller's dest passed to the V401 stage.
            Dim dest30 As bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Admin.CWeeklyTimer.ConvertLunchTime(param, Nothing)

            ret = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV401.Admin.CWeeklyTimer.ConvertLunchTime(dest30, dest)

            Return ret
        End Function


        ''' <summary>残業を除く勤務時間のデータを詰め替え、返します</summary>
        ''' <param name="source">変換元となるデータオブジェクト</param>
        ''' <param name="dest">変換後となるデータオブジェクト格納先(Nothingの場合、生成して返します)</param>
        ''' <returns></returns>
        ''' <remark></remark>
        Public Shared Function ConvertOverTime( _
            ByVal source As COverTime, _
            ByRef dest As bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime _
            ) As bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime

            Dim ret As bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime

            Dim param As COverTime = source
            ' The overtime parameter is converted exactly like the lunch time, through the
            ' matching ConvertOverTime methods of both stage converters.
            Dim dest30 As bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Admin.CWeeklyTimer.ConvertOverTime(param, Nothing)

            ret = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV401.Admin.CWeeklyTimer.ConvertOverTime(dest30, dest)

            Return ret
        End Function


    End Class
End Namespace
