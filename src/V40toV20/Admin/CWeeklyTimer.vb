' Converts weekly-timer settings, including the lunch-time and overtime parts and the
' timer-setting list, from V40 to V20 by passing them through the V30 and V23 converters in turn.
' For the single-object conversions the V23 intermediate is built first. Then a V20 destination is
' created if the caller gave none, and both are passed to the final V23-to-V20 step. The imports
' let the unqualified parameter types resolve to the V40 classes.
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter

Namespace V40toV20.Admin
''' <summary>
''' 管理者設定情報 ウィークリータイマークラス
''' </summary>
''' <remarks></remarks>
Public Class CWeeklyTimer
#Region "CWeeklyTimer 項目設定処理"
    ''' <summary>
    ''' アイテム項目設定
    ''' </summary>
    ''' <param name="source">変換元 項目設定</param>
    ''' <param name="dest">変換先 項目設定</param>
    ''' <remarks></remarks>
    Public Shared Function ConvertItem(ByVal source As v4.DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer,
                                        ByRef dest As v2.DataObject.Device.AdminSetting.Permanent.CWeeklyTimer) As v2.DataObject.Device.AdminSetting.Permanent.CWeeklyTimer

        ' The V40 source is converted to V30 and then to V23 before dest is looked at, each stage
        ' with Nothing as its target.
        Dim weeklyTimerV23 As v2.DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer = v30toV23.Admin.CWeeklyTimer.ConvertItem(V40toV30.Admin.CWeeklyTimer.ConvertItem(source, Nothing), Nothing)

        '---- add 2015.03.26 start ----
        If dest Is Nothing Then
            ' Creating dest here means the final stage always receives an object, and because dest
            ' is ByRef the caller's variable holds it afterwards.
            dest = New v2.DataObject.Device.AdminSetting.Permanent.CWeeklyTimer
        End If
        '---- add 2015.03.26 end   ----

        Return v2.DataConvertV23.UnityToUnity.V23toV20.Admin.CWeeklyTimer.ConvertItem(weeklyTimerV23, dest)

    End Function
#End Region
#Region "Collection変換処理"
    ''' <summary>
    ''' Unlike the single-object methods, the list takes no destination, so the result is whatever
    ''' the final stage returns.
    ''' </summary>
    Public Shared Function ConvertList(ByVal sourceList As CWeeklyTimerSettingCollection) As v2.DataObject.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
        Return v2.DataConvertV23.UnityToUnity.V23toV20.Admin.CWeeklyTimer.ConvertList(v30toV23.Admin.CWeeklyTimer.ConvertList(V40toV30.Admin.CWeeklyTimer.ConvertList(sourceList)))
    End Function
    ''' <summary>
    ''' ウィークリータイマー設定 昼休みの時間設定
    ''' </summary>
    ''' <param name="source">変換元オブジェクト</param>
    ''' <param name="dest">変換先プロパティ</param>
    ''' <returns>変換後プロパティ</returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertLunchTime(ByVal source As CLunchTime,
                                            ByRef dest As v2.DataObject.Device.AdminSetting.Permanent.Parameter.CLunchTime) As v2.DataObject.Device.AdminSetting.Permanent.Parameter.CLunchTime
        ' Same order as ConvertItem: build the V23 lunch time first, then make sure dest exists
        ' before the final stage writes into it.
        Dim lunchTimeV23 As v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime = v30toV23.Admin.CWeeklyTimer.ConvertLunchTime(V40toV30.Admin.CWeeklyTimer.ConvertLunchTime(source, Nothing), Nothing)
        If dest Is Nothing Then
            dest = New v2.DataObject.Device.AdminSetting.Permanent.Parameter.CLunchTime
        End If
        Return v2.DataConvertV23.UnityToUnity.V23toV20.Admin.CWeeklyTimer.ConvertLunchTime(lunchTimeV23, dest)
    End Function

    ''' <summary>
    ''' ウィークリータイマー設定 残業の時間設定
    ''' </summary>
    ''' <param name="source">変換元オブジェクト</param>
    ''' <param name="dest">変換先オブジェクト</param>
    ''' <returns>変換後プロパティ</returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertOverTime(ByVal source As COverTime,
                                           ByRef dest As v2.DataObject.Device.AdminSetting.Permanent.Parameter.COverTime) As v2.DataObject.Device.AdminSetting.Permanent.Parameter.COverTime
        ' Overtime follows the same order as lunch time.
        Dim overTimeV23 As v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime = v30toV23.Admin.CWeeklyTimer.ConvertOverTime(V40toV30.Admin.CWeeklyTimer.ConvertOverTime(source, Nothing), Nothing)
        If dest Is Nothing Then
            dest = New v2.DataObject.Device.AdminSetting.Permanent.Parameter.COverTime
        End If
        Return v2.DataConvertV23.UnityToUnity.V23toV20.Admin.CWeeklyTimer.ConvertOverTime(overTimeV23, dest)
    End Function
#End Region
End Class
End Namespace
