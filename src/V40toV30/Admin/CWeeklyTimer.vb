' Copies a V40 weekly-timer admin setting into its V30 counterpart field by field, without
' changing any values. ConvertItem is the entry point. It fills or creates the V30 timer, then
' calls ConvertList for the schedule entries, ConvertLunchTime for the lunch window and
' ConvertOverTime for the overtime password settings. Each converter that takes a ByRef
' destination reuses the V30 object passed in and creates one only when it is Nothing. Nested V30
' objects already attached to dest are therefore updated in place and keep their identity.
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter


Namespace V40toV30.Admin
    Public Class CWeeklyTimer
        ''' <summary>
        ''' convert V40 DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer to V30 DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer
        ''' </summary>
        Public Shared Function ConvertItem( _
            ByVal source As DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer, ByRef dest As DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer _
        ) As DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer

            ' Because dest is ByRef, a Nothing passed by the caller is replaced in the caller's
            ' variable as well as returned.
            If dest Is Nothing Then
                dest = New DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer
            End If

            With dest
                .IsEnable = source.IsEnable
                ' The schedule list is always replaced rather than merged, so entries already in
                ' dest are dropped. An empty source yields a fresh empty collection without
                ' calling ConvertList.
                If source.WeeklyTimerSettingList.Count = 0 Then
                    .WeeklyTimerSettingList = New DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
                Else
                    .WeeklyTimerSettingList = CWeeklyTimer.ConvertList(source.WeeklyTimerSettingList)
                End If
                ' Passing the current .LunchTime lets ConvertLunchTime fill that object in place.
                ' If it is Nothing, a new one is created and the returned instance is stored back.
                .LunchTime = CWeeklyTimer.ConvertLunchTime(source.LunchTime, .LunchTime)
                .OverTime = CWeeklyTimer.ConvertOverTime(source.OverTime, .OverTime)
                ' Permission is not recreated here; only FaxPrint and PcPrint are written onto the
                ' object that dest already holds.
                With .Permission
                    .FaxPrint = source.Permission.FaxPrint
                    .PcPrint = source.Permission.PcPrint
                End With
            End With

            Return dest
        End Function

        ''' <summary>
        ''' Builds a new V30 collection with one new setting per source entry, in the same index
        ''' order. For example, 3 source entries become 3 V30 entries at indexes 0 to 2.
        ''' </summary>
        Public Shared Function ConvertList(ByVal sourceList As DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            Dim destList As New DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim index As Integer = 0
            Dim destItem As DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
            For index = 0 To sourceList.Count - 1 Step 1
                destItem = New DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
                With destItem
                    .IsEnable = sourceList.Item(index).IsEnable
                    .Week = sourceList.Item(index).Week
                    ' Hour, Minute and GmtDirection are copied unchanged for both the on and off
                    ' times, with no range check or time-zone adjustment.
                    With .OnTime
                        .Enable = sourceList.Item(index).OnTime.Enable
                        .GmtDirection = sourceList.Item(index).OnTime.GmtDirection
                        .Hour = sourceList.Item(index).OnTime.Hour
                        .Minute = sourceList.Item(index).OnTime.Minute
                    End With
                    With .OffTime
                        .Enable = sourceList.Item(index).OffTime.Enable
                        .GmtDirection = sourceList.Item(index).OffTime.GmtDirection
                        .Hour = sourceList.Item(index).OffTime.Hour
                        .Minute = sourceList.Item(index).OffTime.Minute
                    End With
                End With
                destList.Add(destItem)
            Next

            Return destList
        End Function

        Public Shared Function ConvertLunchTime(ByVal source As DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime, ByRef dest As DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime) As DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime

            If dest Is Nothing Then
                dest = New DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime
            End If

            With dest
                .IsEnable = source.IsEnable
                With .OnTime
                    .Enable = source.OnTime.Enable
                    .GmtDirection = source.OnTime.GmtDirection
                    .Hour = source.OnTime.Hour
                    .Minute = source.OnTime.Minute
                End With
                With .OffTime
                    .Enable = source.OffTime.Enable
                    .GmtDirection = source.OffTime.GmtDirection
                    .Hour = source.OffTime.Hour
                    .Minute = source.OffTime.Minute
                End With
            End With

            Return dest
        End Function

        ''' <summary>
        ''' The password is copied verbatim, together with the flag that says whether it is
        ''' enforced.
        ''' </summary>
        Public Shared Function ConvertOverTime(ByVal source As DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime, ByRef dest As DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime) As DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime

            If dest Is Nothing Then
                dest = New DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime
            End If

            With dest
                .IsEnable = source.IsEnable
                .Password = source.Password
                .IsPasswordEnable = source.IsPasswordEnable
            End With

            Return dest
        End Function
    End Class
End Namespace
