' Converts weekly timer settings from V23 to V34: the timer itself, its setting collection, and
' the lunch break and overtime parts. Every method chains the same-named V23toV30 method into the
' V30toV34 method and returns the latter's result, so the V30 objects exist only inside a call.
' Item-level methods pass Nothing to the first stage and forward the caller's dest to the second,
' while ConvertList takes no destination. No state is shared, and the methods can be called in any
' order.
Imports KOV2 = DRADEVIO.bt.psa.v2.DataObjectV23
Imports KOV30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports KOV31 = DRADEVIO.bt.psa.v3.DataObjectV31
Imports KOV32 = DRADEVIO.bt.psa.v3.DataObjectV32
Imports KOV34 = DRADEVIO.bt.psa.v4.DataObjectV34
Imports KOV40 = DRADEVIO.bt.psa.v5.DataObjectV40
Imports KOV401 = DRADEVIO.bt.psa.v5.DataObjectV401

Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV34.Admin
Namespace V23toV34.Admin
Public Class CWeeklyTimer

  ''' <summary>週間タイマ情報の変換を行う（Ｖ23→Ｖ34）</summary>
  ''' <param name="source">データ変換元情報</param>
  ''' <param name="dest">データ変換先情報（NULL:新規作成を行う／Instance:インスタンスへ反映する）</param>
  ''' <returns>Webサービスオブジェクト</returns>
  Public Shared Function ConvertItem( _
              ByVal source As KOV2.Device.AdminSetting.Permanent.CWeeklyTimer, _
              ByRef dest As KOV34.Device.AdminSetting.Permanent.CWeeklyTimer _
  ) As KOV34.Device.AdminSetting.Permanent.CWeeklyTimer

    ' The first stage gets Nothing rather than dest, because dest is a V34 object and only the
    ' V30toV34 stage produces V34 types.
    Dim item23to30 As KOV30.Device.AdminSetting.Permanent.CWeeklyTimer = V23toV30.Admin.CWeeklyTimer.ConvertItem(source, Nothing)
    Dim value30to34 As KOV34.Device.AdminSetting.Permanent.CWeeklyTimer = V30toV34.Admin.CWeeklyTimer.ConvertItem(item23to30, dest)
    Return value30to34

  End Function

  ''' <summary>設定情報（印刷・スキャン）コレクションの変換を行う（Ｖ23→Ｖ34）</summary>
  ''' <param name="source">データ変換元情報</param>
  ''' <returns>Webサービスオブジェクト</returns>
  Public Shared Function ConvertList( _
              ByVal source As KOV2.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection _
  ) As KOV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

    ' The collection is converted as a whole at each stage. Any exception from either stage
    ' propagates to the caller, and no partial result is returned.
    Dim item23to30 As KOV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection = V23toV30.Admin.CWeeklyTimer.ConvertList(source)
    Dim value30to34 As KOV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection = V30toV34.Admin.CWeeklyTimer.ConvertList(item23to30)
    Return value30to34

  End Function

  ''' <summary>休憩時間情報の変換を行う（Ｖ23→Ｖ34）</summary>
  ''' <param name="source">データ変換元情報</param>
  ''' <param name="dest">データ変換先情報（NULL:新規作成を行う／Instance:インスタンスへ反映する）</param>
  ''' <returns>Webサービスオブジェクト</returns>
  Public Shared Function ConvertLunchTime( _
              ByVal source As KOV2.Device.AdminSetting.Permanent.Parameter.CLunchTime, _
              ByRef dest As KOV34.Device.AdminSetting.Permanent.Parameter.CLunchTime _
  ) As KOV34.Device.AdminSetting.Permanent.Parameter.CLunchTime

    ' The lunch time method and the overtime method below use the same two-stage chain. Because
    ' dest is ByRef, an object assigned by the V30toV34 stage through a ByRef parameter becomes
    ' visible in the caller's variable.
    Dim item23to30 As KOV30.Device.AdminSetting.Permanent.Parameter.CLunchTime = V23toV30.Admin.CWeeklyTimer.ConvertLunchTime(source, Nothing)
    Dim value30to34 As KOV34.Device.AdminSetting.Permanent.Parameter.CLunchTime = V30toV34.Admin.CWeeklyTimer.ConvertLunchTime(item23to30, dest)
    Return value30to34

  End Function

  ''' <summary>残業時間情報の変換を行う（Ｖ23→Ｖ34）</summary>
  ''' <param name="source">データ変換元情報</param>
  ''' <param name="dest">データ変換先情報（NULL:新規作成を行う／Instance:インスタンスへ反映する）</param>
  ''' <returns>Webサービスオブジェクト</returns>
  Public Shared Function ConvertOverTime( _
              ByVal source As KOV2.Device.AdminSetting.Permanent.Parameter.COverTime, _
              ByRef dest As KOV34.Device.AdminSetting.Permanent.Parameter.COverTime _
  ) As KOV34.Device.AdminSetting.Permanent.Parameter.COverTime

    ' Overtime follows the same rule as lunch time: the V30 object is built without a destination,
    ' and only the second call can write into dest.
    Dim item23to30 As KOV30.Device.AdminSetting.Permanent.Parameter.COverTime = V23toV30.Admin.CWeeklyTimer.ConvertOverTime(source, Nothing)
    Dim value30to34 As KOV34.Device.AdminSetting.Permanent.Parameter.COverTime = V30toV34.Admin.CWeeklyTimer.ConvertOverTime(item23to30, dest)
    Return value30to34

  End Function

End Class
End Namespace
