' Copies a V401 weekly-timer admin setting into its V322 counterpart. ConvertItem is the entry
' point: it copies the top-level flag, hands the schedule list to ConvertList, passes the
' lunch-time and overtime parts to ConvertLunchTime and ConvertOverTime, and finally fills the
' permission flags. Each of the three single-item converters either fills an object the caller
' already holds or creates one, so an existing V322 object can be updated in place.
Namespace V401toV322.Admin
Public Class CWeeklyTimer
    Public Shared Function ConvertItem(ByVal source As DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer, _
        ByRef dest As DataObjectV322.Device.AdminSetting.Permanent.CWeeklyTimer _
        ) As DataObjectV322.Device.AdminSetting.Permanent.CWeeklyTimer
        ' Because dest is ByRef, a new object created here is also seen through the caller's
        ' variable, and that same object is returned.
        If (dest Is Nothing) Then dest = New DataObjectV322.Device.AdminSetting.Permanent.CWeeklyTimer
        With dest
            .IsEnable = source.IsEnable
            ' Both branches give dest a new collection, so any list it held before is dropped. An
            ' empty source yields the same empty result that ConvertList would build for it.
            If (source.WeeklyTimerSettingList.Count = 0) Then
                .WeeklyTimerSettingList = New DataObjectV322.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Else
                .WeeklyTimerSettingList = CWeeklyTimer.ConvertList(source.WeeklyTimerSettingList)
            End If
            ' The current LunchTime is passed in so that it is filled in place when present. The
            ' return value is stored back so that a newly created one is kept.
            .LunchTime = CWeeklyTimer.ConvertLunchTime(source.LunchTime, .LunchTime)
            .OverTime = CWeeklyTimer.ConvertOverTime(source.OverTime, .OverTime)
            ' Permission is not replaced: its two flags are written into the object dest already
            ' holds.
            With .Permission
                .FaxPrint = source.Permission.FaxPrint
                .PcPrint = source.Permission.PcPrint
            End With
        End With
        Return dest
    End Function

    Public Shared Function ConvertList( _
            ByVal sourceList As DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection _
                                    ) As DataObjectV322.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
        ' Builds a new list with one V322 setting per source entry, in the same order. For three
        ' entries the loop runs i = 0 to 2 and adds three items; for none it runs 0 To -1 and
        ' returns an empty collection.
        Dim i As Integer = 0
        Dim destColl As New DataObjectV322.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
        Dim destData As DataObjectV322.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
        For i = 0 To (sourceList.Count - 1)
            destData = New DataObjectV322.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
            With destData
                .IsEnable = sourceList.Item(i).IsEnable
                .Week = sourceList.Item(i).Week
                ' OnTime and OffTime are filled field by field inside the freshly created setting,
                ' so the result shares no time objects with the source.
                With .OnTime
                    .Enable = sourceList.Item(i).OnTime.Enable
                    .GmtDirection = sourceList.Item(i).OnTime.GmtDirection
                    .Hour = sourceList.Item(i).OnTime.Hour
                    .Minute = sourceList.Item(i).OnTime.Minute
                End With
                With .OffTime
                    .Enable = sourceList.Item(i).OffTime.Enable
                    .GmtDirection = sourceList.Item(i).OffTime.GmtDirection
                    .Hour = sourceList.Item(i).OffTime.Hour
                    .Minute = sourceList.Item(i).OffTime.Minute
                End With
            End With
            destColl.Add(destData)
        Next 'i
        Return destColl
    End Function

    Public Shared Function ConvertLunchTime( _
                ByVal source As DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime, _
                ByRef dest As DataObjectV322.Device.AdminSetting.Permanent.Parameter.CLunchTime _
                ) As DataObjectV322.Device.AdminSetting.Permanent.Parameter.CLunchTime
        If (dest Is Nothing) Then dest = New DataObjectV322.Device.AdminSetting.Permanent.Parameter.CLunchTime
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

    Public Shared Function ConvertOverTime( _
                ByVal source As DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime, _
                ByRef dest As DataObjectV322.Device.AdminSetting.Permanent.Parameter.COverTime _
                ) As DataObjectV322.Device.AdminSetting.Permanent.Parameter.COverTime
        If (dest Is Nothing) Then dest = New DataObjectV322.Device.AdminSetting.Permanent.Parameter.COverTime
        With dest
            .IsEnable = source.IsEnable
            ' The password is copied unchanged, together with its enable flag.
            .Password = source.Password
            .IsPasswordEnable = source.IsPasswordEnable
        End With
        Return dest
    End Function

End Class
End Namespace
