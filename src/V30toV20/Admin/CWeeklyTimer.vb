' Converts weekly-timer settings from V30 to V20, covering the timer itself, its list of run
' schedules, the lunch-break time and the out-of-hours setting. Each item passes through the
' V30toV23 converter and then the V23toV20 converter. The three single-object methods share one
' extra rule: before the second stage they make sure dest refers to a V20 object, creating an
' empty one when the caller passed Nothing. The schedule-list method has no destination and simply
' returns the second stage's result.
Imports DataObjectV30_Dev = DRADEVIO.bt.psa.v3.DataObjectV30.Device
Imports DataObjectV20_Dev = DRADEVIO.bt.psa.v2.DataObject.Device
Imports DataObjectV23_Dev = DRADEVIO.bt.psa.v2.DataObjectV23.Device
Imports DataConvertV40_Admin = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.Admin

Namespace V30toV20.Admin
    ''' <summary>
    ''' ウィークリータイマー
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Class CWeeklyTimer

        '----------------------------------------------------
        'データブジェクト変換メソッド
        '----------------------------------------------------
        ''' <summary>
        ''' ウィークリータイマーのデータブジェクトを変換する。
        ''' </summary>
        ''' <param name="source">変換元データブジェクト</param>
        ''' <param name="dest">変換先データブジェクト</param>
        ''' <returns>変換後データブジェクト</returns>
        ''' <remarks>
        ''' </remarks>
        Public Shared Function ConvertItem(ByVal source As DataObjectV30_Dev.AdminSetting.Permanent.CWeeklyTimer, ByRef dest As DataObjectV20_Dev.AdminSetting.Permanent.CWeeklyTimer) As DataObjectV20_Dev.AdminSetting.Permanent.CWeeklyTimer

            ' objTemp2 is Nothing, so the V23 intermediate is taken from the first stage's return
            ' value.
            Dim objSrc As DataObjectV30_Dev.AdminSetting.Permanent.CWeeklyTimer = source
            Dim objRet As DataObjectV20_Dev.AdminSetting.Permanent.CWeeklyTimer
            Dim objTemp1 As DataObjectV23_Dev.AdminSetting.Permanent.CWeeklyTimer
            Dim objTemp2 As DataObjectV23_Dev.AdminSetting.Permanent.CWeeklyTimer = Nothing


            '一旦バージョン間で等しいものへ変換
            objTemp1 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.Admin.CWeeklyTimer.ConvertItem(objSrc, objTemp2)

            'V20へ変換
            If dest Is Nothing = True Then
                ' dest is ByRef, so a caller that passed Nothing gets this new V20 object back in
                ' its own variable, and the V23toV20 ConvertItem is never called with a Nothing
                ' destination from here. The check comes after the first stage, so that stage runs
                ' whether or not dest was supplied.
                dest = New DataObjectV20_Dev.AdminSetting.Permanent.CWeeklyTimer
            End If
            ' The second stage works on the intermediate objTemp1 and the now non-Nothing dest;
            ' its return value is what the caller gets.
            objRet = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Admin.CWeeklyTimer.ConvertItem(objTemp1, dest)

            Return objRet

        End Function

        '----------------------------------------------------
        'Listデータブジェクト変換メソッド
        '----------------------------------------------------
        ''' <summary>
        ''' 実行指定List情報を変換する。
        ''' </summary>
        ''' <param name="sourceList">変換元データブジェクト List</param>
        ''' <returns>変換後データブジェクト List</returns>
        ''' <remarks>
        ''' </remarks>
        Public Shared Function ConvertList(ByVal sourceList As DataObjectV30_Dev.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As DataObjectV20_Dev.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            ' There is no destination in this method, so there is no Nothing check; the V20
            ' collection is whatever the V23toV20 ConvertList returns.
            Dim objTemp As DataObjectV23_Dev.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim objRet As DataObjectV20_Dev.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            '一旦バージョン間で等しいものへ変換
            objTemp = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.Admin.CWeeklyTimer.ConvertList(sourceList)

            'V20へ変換
            objRet = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Admin.CWeeklyTimer.ConvertList(objTemp)

            Return objRet

        End Function

        '----------------------------------------------------
        'データブジェクト変換メソッド
        '----------------------------------------------------
        ''' <summary>
        ''' 昼休み時刻情報を変換する。
        ''' </summary>
        ''' <param name="source">変換元データブジェクト</param>
        ''' <param name="dest">変換先データブジェクト</param>
        ''' <returns>変換後データブジェクト</returns>
        ''' <remarks>
        ''' </remarks>
        Public Shared Function ConvertLunchTime(ByVal source As DataObjectV30_Dev.AdminSetting.Permanent.Parameter.CLunchTime, ByRef dest As DataObjectV20_Dev.AdminSetting.Permanent.Parameter.CLunchTime) As DataObjectV20_Dev.AdminSetting.Permanent.Parameter.CLunchTime

            ' Lunch-break times follow the same route as ConvertItem, including creating dest when
            ' it is Nothing.
            Dim objSrc As DataObjectV30_Dev.AdminSetting.Permanent.Parameter.CLunchTime = source
            Dim objRet As DataObjectV20_Dev.AdminSetting.Permanent.Parameter.CLunchTime
            Dim objTemp1 As DataObjectV23_Dev.AdminSetting.Permanent.Parameter.CLunchTime
            Dim objTemp2 As DataObjectV23_Dev.AdminSetting.Permanent.Parameter.CLunchTime = Nothing


            '一旦バージョン間で等しいものへ変換
            objTemp1 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.Admin.CWeeklyTimer.ConvertLunchTime(objSrc, objTemp2)

            'V20へ変換
            If dest Is Nothing = True Then
                ' Example: a caller whose CLunchTime variable is Nothing ends the call holding
                ' this new instance, which is the object handed to the second stage.
                dest = New DataObjectV20_Dev.AdminSetting.Permanent.Parameter.CLunchTime
            End If
            objRet = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Admin.CWeeklyTimer.ConvertLunchTime(objTemp1, dest)

            Return objRet

        End Function

        ''' <summary>
        ''' 時間外設定情報を変換する。
        ''' </summary>
        ''' <param name="source">変換元データブジェクト</param>
        ''' <param name="dest">変換先データブジェクト</param>
        ''' <returns>変換後データブジェクト</returns>
        ''' <remarks>
        ''' </remarks>
        Public Shared Function ConvertOverTime(ByVal source As DataObjectV30_Dev.AdminSetting.Permanent.Parameter.COverTime, ByRef dest As DataObjectV20_Dev.AdminSetting.Permanent.Parameter.COverTime) As DataObjectV20_Dev.AdminSetting.Permanent.Parameter.COverTime

            ' Out-of-hours settings use the identical pattern: a first stage with a Nothing V23
            ' destination, then a second stage with a guaranteed dest.
            Dim objSrc As DataObjectV30_Dev.AdminSetting.Permanent.Parameter.COverTime = source
            Dim objRet As DataObjectV20_Dev.AdminSetting.Permanent.Parameter.COverTime
            Dim objTemp1 As DataObjectV23_Dev.AdminSetting.Permanent.Parameter.COverTime
            Dim objTemp2 As DataObjectV23_Dev.AdminSetting.Permanent.Parameter.COverTime = Nothing


            '一旦バージョン間で等しいものへ変換
            objTemp1 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.Admin.CWeeklyTimer.ConvertOverTime(objSrc, objTemp2)

            'V20へ変換
            If dest Is Nothing = True Then
                ' As in the other single-object methods, this ensures the V23toV20 ConvertOverTime
                ' receives a non-Nothing dest.
                dest = New DataObjectV20_Dev.AdminSetting.Permanent.Parameter.COverTime
            End If
            objRet = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Admin.CWeeklyTimer.ConvertOverTime(objTemp1, dest)

            Return objRet

        End Function


    End Class

End Namespace
