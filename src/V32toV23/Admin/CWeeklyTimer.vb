' Converts V32 weekly timer settings, their setting lists, lunch times and overtime to the V23
' model by way of the V30 model. Unlike the other converters here, the single-object methods
' create a new V23 destination before the last hop when the caller passes Nothing. Because dest is
' ByRef, the caller's variable then refers to that new object.
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent

Namespace V32toV23.Admin
    Public Class CWeeklyTimer
        Public Shared Function ConvertItem( _
                  ByVal source As v3.DataObjectV32.Device.AdminSetting.Permanent.CWeeklyTimer, _
                  ByRef dest As v2.DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer) _
                  As v2.DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer

            ' copy contents
            Dim dataFrom As v3.DataObjectV32.Device.AdminSetting.Permanent.CWeeklyTimer = source
            ' Begins as Nothing; the first hop's return value, not this initial value, is what
            ' feeds the second hop.
            Dim dataTo As v3.DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer = Nothing
            dataTo = v4.DataConvertV401.UnityToUnity.V32toV30.Admin.CWeeklyTimer.ConvertItem(dataFrom, dataTo)

            ' Runs after the first hop and before the second. For example, a caller passing a
            ' Nothing variable has it set here to a new V23 CWeeklyTimer, so the V30-to-V23 step
            ' is not given Nothing as its target.
            If (dest Is Nothing) Then dest = New v2.DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer
            Return v4.DataConvertV401.UnityToUnity.V30toV23.Admin.CWeeklyTimer.ConvertItem(dataTo, dest)

        End Function

        Public Shared Function ConvertList( _
                            ByVal sourceList As v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) _
                            As v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            ' The list path has no Nothing guard; it only chains the two ConvertList calls and
            ' returns the V23 collection.
            Dim tList As v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            tList = v4.DataConvertV401.UnityToUnity.V32toV30.Admin.CWeeklyTimer.ConvertList(sourceList)
            Return v4.DataConvertV401.UnityToUnity.V30toV23.Admin.CWeeklyTimer.ConvertList(tList)

        End Function

        Public Shared Function ConvertLunchTime( _
                      ByVal source As v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CLunchTime, _
                      ByRef dest As v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime) _
                      As v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime

            ' copy contents
            Dim dataFrom As v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CLunchTime = source
            Dim dataTo As v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime = Nothing
            dataTo = v4.DataConvertV401.UnityToUnity.V32toV30.Admin.CWeeklyTimer.ConvertLunchTime(dataFrom, dataTo)

            ' Same guard as in ConvertItem, here for lunch times: a Nothing dest is replaced by a
            ' new V23 CLunchTime, which the caller's ByRef variable also receives.
            If (dest Is Nothing) Then dest = New v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime
            Return v4.DataConvertV401.UnityToUnity.V30toV23.Admin.CWeeklyTimer.ConvertLunchTime(dataTo, dest)

        End Function

        Public Shared Function ConvertOverTime( _
                      ByVal source As v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.COverTime, _
                      ByRef dest As v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime) _
                      As v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime

            ' copy contents
            Dim dataFrom As v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.COverTime = source
            Dim dataTo As v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime = Nothing
            dataTo = v4.DataConvertV401.UnityToUnity.V32toV30.Admin.CWeeklyTimer.ConvertOverTime(dataFrom, dataTo)

            ' Overtime gets the same treatment, so a Nothing dest becomes a new V23 COverTime
            ' before the final hop.
            If (dest Is Nothing) Then dest = New v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime
            Return v4.DataConvertV401.UnityToUnity.V30toV23.Admin.CWeeklyTimer.ConvertOverTime(dataTo, dest)

        End Function
    End Class
End Namespace
