' Converts weekly timer settings from v2 to V30: the whole timer, its setting collection, and its
' lunch-time and overtime parameters. Each method feeds the v2 input to the V20toV23 method of the
' same name, then hands that V23 result to the matching V23toV30 method. The two converter
' families must therefore expose methods with matching names and compatible V23 types.
Namespace V20toV30.Admin

    ''' <summary>
    ''' Stateless wrapper whose methods do not depend on each other or on call order.
    ''' </summary>
    Public Class CWeeklyTimer
        ''' <summary>
        ''' PowerSaving
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.CWeeklyTimer, _
                                           ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer _
                                           ) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer

            ' The first stage always receives Nothing and never sees dest. Only the V23toV30 step
            ' is given the caller's dest.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Admin.CWeeklyTimer.ConvertItem( _
                                        DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Admin.CWeeklyTimer.ConvertItem(source, Nothing), dest)

        End Function

        ''' <summary>
        ''' パラメータリストを含んだリストの作成
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection _
                                           ) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            ' The collection is converted in one expression. Unlike the other methods there is no
            ' dest, so the returned V30 collection is the only output.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Admin.CWeeklyTimer.ConvertList( _
                            DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Admin.CWeeklyTimer.ConvertList(source))

        End Function

        ''' <summary>
        ''' 昼休み時間帯
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertLunchTime(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.CLunchTime, _
                                             ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime _
                                             ) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime

            ' Converts the lunch-time parameter on its own through the same two stages. The V23
            ' object exists only inside this expression and is not kept.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Admin.CWeeklyTimer.ConvertLunchTime( _
                                    DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Admin.CWeeklyTimer.ConvertLunchTime(source, Nothing), dest)

        End Function

        ''' <summary>
        ''' 残業時間帯
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertOverTime(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.COverTime, _
                                             ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime _
                                             ) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime

            ' Overtime takes exactly the lunch-time path, with COverTime types at each stage.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Admin.CWeeklyTimer.ConvertOverTime( _
                                    DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Admin.CWeeklyTimer.ConvertOverTime(source, Nothing), dest)

        End Function

    End Class

End Namespace
