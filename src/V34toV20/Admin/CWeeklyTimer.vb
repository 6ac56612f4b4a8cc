' Converts weekly timer restrictions from V3.4 to V2.0 through the V3.0 and V2.3 step converters.
' It covers the whole timer, its list of timer settings, and the lunch-break and overtime parts
' separately. ConvertItem, ConvertLunchTime and ConvertOverTime share one pattern. Each runs two
' steps with Nothing as the intermediate destination, then a final step into a destination that is
' created here when the caller passes Nothing.
Imports DRADEVIO.bt.psa.v2

Namespace V34toV20.Admin

    ''' <summary>
    ''' UC022（定時利用時間制限）
    ''' </summary>
    Public Class CWeeklyTimer


        ''' <summary>
        ''' 定時利用時間制限データ一括設定
        ''' </summary>
        ''' <param name="source">[INP]変換元データ</param>
        ''' <param name="dest">[I/O]変換先データ</param>
        ''' <remarks></remarks>
        Public Shared Shadows Function ConvertItem(ByVal source As DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer, ByRef dest As DataObject.Device.AdminSetting.Permanent.CWeeklyTimer) As DataObject.Device.AdminSetting.Permanent.CWeeklyTimer
            Dim objV30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer
            Dim objV23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer
            ' The intermediate steps get no existing object to write into; only the final step is
            ' given a destination.
            Dim objV30Dummy As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer = Nothing
            Dim objV23Dummy As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer = Nothing

            ' The V3.4 source goes to V3.0 first and that result then goes to V2.3; the argument
            ' types fix this order.
            objV30 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V34toV30.Admin.CWeeklyTimer.ConvertItem(source, objV30Dummy)
            objV23 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.Admin.CWeeklyTimer.ConvertItem(objV30, objV23Dummy)
            ' A new V2.0 timer is made here when the caller has none, so the final step always
            ' receives an object to fill. Because dest is by reference, the caller's variable
            ' holds that object afterwards.
            If dest Is Nothing Then
                dest = New DataObject.Device.AdminSetting.Permanent.CWeeklyTimer()
            End If
            Return DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Admin.CWeeklyTimer.ConvertItem(objV23, dest)
        End Function

        ''' <summary>
        ''' 定時利用時間制限の設定データ
        ''' </summary>
        ''' <param name="sourceList">[INP]変換元データ</param>
        ''' <remarks></remarks>
        Public Shared Function ConvertList(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            ' The settings collection is converted without a destination. Each step's collection
            ' result is handed to the next, and the V2.0 collection is returned.
            Dim objV30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim objV23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            objV30 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V34toV30.Admin.CWeeklyTimer.ConvertList(sourceList)
            objV23 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.Admin.CWeeklyTimer.ConvertList(objV30)
            Return DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Admin.CWeeklyTimer.ConvertList(objV23)
        End Function

        ''' <summary>
        ''' 昼休み設定データ
        ''' </summary>
        ''' <param name="source">[INP]変換元データ</param>
        ''' <param name="dest">[I/O]変換先データ</param>
        ''' <remarks></remarks>
        Public Shared Shadows Function ConvertLunchTime(ByVal source As DataObjectV34.Device.AdminSetting.Permanent.Parameter.CLunchTime, ByRef dest As DataObject.Device.AdminSetting.Permanent.Parameter.CLunchTime) As DataObject.Device.AdminSetting.Permanent.Parameter.CLunchTime
            Dim objV30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime
            Dim objV23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime
            ' Lunch-break settings go through the same three steps as the whole timer, with
            ' Nothing as the intermediate destinations.
            Dim objV30Dummy As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime = Nothing
            Dim objV23Dummy As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime = Nothing

            objV30 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V34toV30.Admin.CWeeklyTimer.ConvertLunchTime(source, objV30Dummy)
            objV23 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.Admin.CWeeklyTimer.ConvertLunchTime(objV30, objV23Dummy)
            ' As in ConvertItem, an empty caller variable gets a new V2.0 lunch-time object before
            ' the last step writes into it.
            If dest Is Nothing Then
                dest = New DataObject.Device.AdminSetting.Permanent.Parameter.CLunchTime()
            End If
            Return DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Admin.CWeeklyTimer.ConvertLunchTime(objV23, dest)
        End Function

        ''' <summary>
        ''' 残業時間設定データ
        ''' </summary>
        ''' <param name="source">[INP]変換元データ</param>
        ''' <param name="dest">[I/O]変換先データ</param>
        ''' <remarks></remarks>
        Public Shared Shadows Function ConvertOverTime(ByVal source As DataObjectV34.Device.AdminSetting.Permanent.Parameter.COverTime, ByRef dest As DataObject.Device.AdminSetting.Permanent.Parameter.COverTime) As DataObject.Device.AdminSetting.Permanent.Parameter.COverTime
            Dim objV30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime
            Dim objV23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime
            ' Overtime settings follow the same chain, with Nothing for the V3.0 and V2.3
            ' destinations.
            Dim objV30Dummy As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime = Nothing
            Dim objV23Dummy As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime = Nothing

            objV30 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V34toV30.Admin.CWeeklyTimer.ConvertOverTime(source, objV30Dummy)
            objV23 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.Admin.CWeeklyTimer.ConvertOverTime(objV30, objV23Dummy)
            ' A new V2.0 overtime object is created for an empty caller variable. The final step
            ' then always has an object to write into, and the caller's variable refers to it.
            If dest Is Nothing Then
                dest = New DataObject.Device.AdminSetting.Permanent.Parameter.COverTime()
            End If
            Return DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Admin.CWeeklyTimer.ConvertOverTime(objV23, dest)

        End Function

    End Class

End Namespace
