' Copies weekly-timer admin settings from the V34 data objects into their V31 counterparts, field
' by field. ConvertItem is the entry point: it fills a caller-supplied or new V31 object, then
' hands the timer list, lunch time and overtime to ConvertList, ConvertLunchTime and
' ConvertOverTime. ConvertItem and the two parameter converters take the destination ByRef and
' create it when it is Nothing, so the caller's variable and the return value refer to the same
' object. ConvertList instead builds a fresh collection on every call.
Namespace V34toV31.Admin
Public Class CWeeklyTimer

    ''' <summary>
    ''' When dest is reused, any V31 members not assigned below keep their earlier values; only the
    ''' listed fields are overwritten.
    ''' </summary>
    Public Shared Function ConvertItem(ByVal source As v4.DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer, ByRef dest As v3.DataObjectV31.Device.AdminSetting.Permanent.CWeeklyTimer) As v3.DataObjectV31.Device.AdminSetting.Permanent.CWeeklyTimer
        If dest Is Nothing Then
            dest = New v3.DataObjectV31.Device.AdminSetting.Permanent.CWeeklyTimer
        End If
        With dest
            .IsEnable = source.IsEnable

            ' An empty source list gets a new empty collection directly, and a non-empty one goes
            ' through ConvertList; either way any list dest already held is replaced, not merged.
            If source.WeeklyTimerSettingList.Count = 0 Then
                .WeeklyTimerSettingList = New v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Else
                .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
            End If
            ' The existing LunchTime object on dest is updated in place if present and only
            ' created when Nothing; the returned reference is stored back so a newly created
            ' object is kept.
            .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)
            .OverTime = ConvertOverTime(source.OverTime, .OverTime)
            ' Permission is written in place rather than created, so dest must already hold a
            ' Permission object; only FaxPrint and PcPrint are carried over.
            With .Permission
                .FaxPrint = source.Permission.FaxPrint
                .PcPrint = source.Permission.PcPrint
            End With
        End With
        Return dest
    End Function

    Public Shared Function ConvertList(ByVal sourceList As v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
        Dim index As Integer = 0

        Dim retList As New v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
        Dim weeklyTimerSetting As v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
        ' With a Count of 0 the range is 0 To -1 and the loop body never runs, leaving retList
        ' empty.
        For index = 0 To sourceList.Count - 1
            ' A new setting is made per entry so no two items in retList share an object; source
            ' order is kept, e.g. three source entries give three V31 entries at indexes 0, 1 and
            ' 2.
            weeklyTimerSetting = New v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
            With weeklyTimerSetting
                .IsEnable = sourceList(index).IsEnable
                .Week = sourceList(index).Week
                ' OnTime and OffTime are written into the new setting's own sub-objects, so they
                ' must exist once the setting is constructed.
                With .OnTime
                    .Enable = sourceList(index).OnTime.Enable
                    .GmtDirection = sourceList(index).OnTime.GmtDirection
                    .Hour = sourceList(index).OnTime.Hour
                    .Minute = sourceList(index).OnTime.Minute
                End With
                With .OffTime
                    .Enable = sourceList(index).OffTime.Enable
                    .GmtDirection = sourceList(index).OffTime.GmtDirection
                    .Hour = sourceList(index).OffTime.Hour
                    .Minute = sourceList(index).OffTime.Minute
                End With
            End With

            retList.Add(weeklyTimerSetting)
        Next
        Return retList

    End Function


    Public Shared Function ConvertLunchTime(ByVal source As v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CLunchTime, ByRef dest As v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CLunchTime) As v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CLunchTime
        If dest Is Nothing Then
            dest = New v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CLunchTime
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

    Public Shared Function ConvertOverTime(ByVal source As v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.COverTime, ByRef dest As v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.COverTime) As v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.COverTime
        If dest Is Nothing Then
            dest = New v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.COverTime
        End If
        With dest
            .IsEnable = source.IsEnable
            ' The password is copied unchanged, and its separate IsPasswordEnable flag is copied
            ' alongside it.
            .Password = source.Password
            .IsPasswordEnable = source.IsPasswordEnable
        End With
        Return dest
    End Function
End Class
End Namespace
