' Converts weekly timer settings and their CLunchTime, COverTime and timer-setting list parameters
' from V40 to V23 via V30. Each item method converts to V30 first, then makes sure the caller's
' dest exists, and then runs the V30-to-V23 conversion with it. The list method simply chains the
' two ConvertList calls. Because dest is ByRef, a caller that passes Nothing ends up holding the
' newly created V23 object in its own variable.
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter

Namespace V40toV23.Admin
    Public Class CWeeklyTimer

        ''' <summary>
        ''' Unlike the CAbbr and CIPFiltering item converters, this one creates dest when it is
        ''' Nothing, so the second conversion always receives a non-Nothing target.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer, _
            ByRef dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer

            '============================================
            'Purpose  :NONE(Class definitions have no thread.)
            '          
            'Parameter:source Namespace DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer
            '          dest Namespace DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer
            '
            'Return   :Namespace DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer
            '
            'Discript :CMD_AdminSetting/CMD_Permanent/CMD_WeeklyTimer
            '============================================

            Dim tmpDest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer = Nothing
            ' This runs before the Nothing check, so if the conversion throws, the caller's dest
            ' is left exactly as it was, Nothing included.
            Dim tmpObj As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer = V40toV30.Admin.CWeeklyTimer.ConvertItem(source, tmpDest)

            ' For example, a caller passing Nothing gets a new V23 CWeeklyTimer here; because dest
            ' is ByRef, the caller's own variable now points to that object too.
            If (dest Is Nothing) Then

                dest = New DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer()

            End If

            ' The returned object comes from the V30-to-V23 converter, and dest, which can no
            ' longer be Nothing here, is its target.
            Return V30toV23.Admin.CWeeklyTimer.ConvertItem(tmpObj, dest)

        End Function

        ''' <summary>
        ''' List conversion has no destination: the V30 collection is built from sourceList and
        ''' handed on, and the V23 collection returned by the second call is the result.
        ''' </summary>
        Public Shared Function ConvertList(ByVal sourceList As CWeeklyTimerSettingCollection) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            '============================================
            'Purpose  :NONE(Class definitions have no thread.)
            '          
            'Parameter:sourceList Namespace DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            '
            'Return   :Namespace DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            '
            'Discript :CMD_AdminSetting/CMD_Permanent/PRMWeeklyTimer[]
            '============================================

            Dim tmpList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection = V40toV30.Admin.CWeeklyTimer.ConvertList(sourceList)

            Return V30toV23.Admin.CWeeklyTimer.ConvertList(tmpList)

        End Function

        ''' <summary>
        ''' Uses the same create-if-Nothing pattern as ConvertItem, applied to the CLunchTime
        ''' parameter.
        ''' </summary>
        Public Shared Function ConvertLunchTime(ByVal source As CLunchTime, _
            ByRef dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime

            '============================================
            'Purpose  :NONE(Class definitions have no thread.)
            '          
            'Parameter:source Namespace DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime
            '          dest Namespace DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime
            '
            'Return   :Namespace DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime
            '
            'Discript :CMD_AdminSetting/CMD_Permanent/PRMWeeklyTimerLunchTime[]
            '============================================

            Dim tmpDest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime = Nothing
            ' Converted before dest is touched, for the same reason as in ConvertItem.
            Dim tmpObj As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime = V40toV30.Admin.CWeeklyTimer.ConvertLunchTime(source, tmpDest)

            ' Guarantees a non-Nothing CLunchTime target for the last call. An existing object
            ' passed by the caller is reused, not replaced.
            If (dest Is Nothing) Then

                dest = New DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime()

            End If

            Return V30toV23.Admin.CWeeklyTimer.ConvertLunchTime(tmpObj, dest)

        End Function

        ''' <summary>
        ''' Mirrors ConvertLunchTime for the COverTime parameter, including creating dest when it is
        ''' Nothing.
        ''' </summary>
        Public Shared Function ConvertOverTime(ByVal source As COverTime, _
            ByRef dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime

            '============================================
            'Purpose  :NONE(Class definitions have no thread.)
            '          
            'Parameter:source Namespace DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime
            '          dest Namespace DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime
            '
            'Return   :Namespace DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime
            '
            'Discript :CMD_AdminSetting/CMD_Permanent/PRMWeeklyTimerOvertime[]
            '============================================

            Dim tmpDest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime = Nothing
            Dim tmpObj As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime = V40toV30.Admin.CWeeklyTimer.ConvertOverTime(source, tmpDest)

            ' A caller-supplied COverTime is kept as is. Only Nothing triggers a new instance,
            ' which the ByRef dest then passes back to the caller.
            If (dest Is Nothing) Then

                dest = New DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime()

            End If

            ' The V30 intermediate and the guaranteed dest meet only in this final call.
            Return V30toV23.Admin.CWeeklyTimer.ConvertOverTime(tmpObj, dest)

        End Function

    End Class
End Namespace
