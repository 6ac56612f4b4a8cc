' Converts weekly timer settings, their setting lists, and the lunch-time and overtime periods
' from V322 objects to V20 ones. Every method runs the same chain: V322 to V40, then V40 to V23
' through the V40toV23 converters, and finally V23 to V20. The single-object methods give the
' inner stages Nothing as their destination. They create the caller's V20 object themselves when
' it is missing, so the last stage always writes into an existing object.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV23
Namespace V322toV20.Admin
''' <summary>
''' ウィークリータイマーデータのコピーを行う
''' </summary>
''' <remarks></remarks>
''' <history>
''' 2007.11.13 新規作成　Ver4.0対応
''' </history>
Public Class CWeeklyTimer

    ''' <summary>
    ''' アイテム変換
    ''' </summary>
    ''' <param name="source"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 2007.11.13 新規作成　Ver4.0対応
    ''' </history>
    Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.CWeeklyTimer, ByRef dest As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.CWeeklyTimer) As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.CWeeklyTimer

        Dim objV23WeeklyTimer As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer
        ' Both inner stages receive Nothing, so the V40 and V23 objects are intermediates that
        ' belong to this call.
        objV23WeeklyTimer = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV23.Admin.CWeeklyTimer.ConvertItem(V322toV40.Admin.CWeeklyTimer.ConvertItem(source, Nothing), Nothing)
        ' Creating dest here, before the final stage, gives the last converter an object to fill.
        ' Because dest is ByRef, the caller's variable receives that object too.
        If dest Is Nothing Then
            dest = New DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.CWeeklyTimer
        End If

        ConvertItem = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Admin.CWeeklyTimer.ConvertItem(objV23WeeklyTimer, dest)

    End Function

    ''' <summary>
    ''' リストコピー
    ''' </summary>
    ''' <param name="sourceList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 2007.11.13 新規作成　Ver4.0対応
    ''' </history>
    Public Shared Function ConvertList(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

        Dim objV23List As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
        ' The list goes through the same stages with no destination object, and the returned V20
        ' list comes from the last stage.
        objV23List = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV23.Admin.CWeeklyTimer.ConvertList(V322toV40.Admin.CWeeklyTimer.ConvertList(sourceList))
        ConvertList = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Admin.CWeeklyTimer.ConvertList(objV23List)

    End Function

    ''' <summary>
    ''' 昼休み時間帯コピー
    ''' </summary>
    ''' <param name="source"></param>
    ''' <param name="dest"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 2007.11.13 新規作成　Ver4.0対応
    ''' </history>
    Public Shared Function ConvertLunchTime(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.CLunchTime, ByRef dest As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.CLunchTime) As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.CLunchTime

        Dim objV23T As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime
        ' The lunch-time period follows the ConvertItem pattern: fresh intermediates first, then
        ' the caller's object is created if missing before the final copy into it.
        objV23T = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV23.Admin.CWeeklyTimer.ConvertLunchTime(V322toV40.Admin.CWeeklyTimer.ConvertLunchTime(source, Nothing), Nothing)
        ' As in ConvertItem, dest is ByRef, so a Nothing passed in is replaced by the new object
        ' for the caller.
        If dest Is Nothing Then
            dest = New DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.CLunchTime
        End If

        ConvertLunchTime = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Admin.CWeeklyTimer.ConvertLunchTime(objV23T, dest)

    End Function

    ''' <summary>
    ''' 残業削減時間帯コピー
    ''' </summary>
    ''' <param name="source"></param>
    ''' <param name="dest"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 2007.11.13 新規作成　Ver4.0対応
    ''' </history>
    Public Shared Function ConvertOverTime(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.COverTime, ByRef dest As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.COverTime) As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.COverTime

        Dim objV23T As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime
        ' Overtime periods are handled the same way as lunch time, with each stage calling the
        ' matching ConvertOverTime converter.
        objV23T = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV23.Admin.CWeeklyTimer.ConvertOverTime(V322toV40.Admin.CWeeklyTimer.ConvertOverTime(source, Nothing), Nothing)
        If dest Is Nothing Then
            dest = New DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.COverTime
        End If

        ConvertOverTime = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Admin.CWeeklyTimer.ConvertOverTime(objV23T, dest)

    End Function

End Class
End Namespace
