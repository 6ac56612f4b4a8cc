' Converts the weekly timer admin settings from the V34 data objects into their V40 counterparts,
' one field at a time. ConvertItem is the entry point. It fills the destination object and hands
' the schedule list, lunch time and overtime sections to ConvertList, ConvertLunchTime and
' ConvertOverTime. Each item-level method takes its destination ByRef, creates it when it is
' Nothing, writes into it in place and also returns it, so a caller can either reuse an existing
' V40 object or let one be built.
Namespace V34toV40.Admin
    Public Class CWeeklyTimer

        Public Shared Function ConvertItem(ByVal source As DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer, ByRef dest As DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer) As DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer
            If dest Is Nothing Then
                dest = New DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer
            End If
            With dest
                .IsEnable = source.IsEnable
                ' An empty source list yields a fresh empty V40 collection, and otherwise
                ' ConvertList builds a new one, so in both cases the destination's previous list
                ' is replaced rather than merged.
                If source.WeeklyTimerSettingList.Count = 0 Then
                    .WeeklyTimerSettingList = New DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
                Else
                    .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
                End If
                ' Passing the .LunchTime property ByRef makes VB copy it in and write any newly
                ' created object back after the call. The result is also assigned here, so a
                ' Nothing lunch time on the destination ends up as a new, filled object.
                .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)
                .OverTime = ConvertOverTime(source.OverTime, .OverTime)
                ' Permission is written in place, so the destination must already hold a non-null
                ' Permission object.
                With .Permission
                    .FaxPrint = source.Permission.FaxPrint
                    .PcPrint = source.Permission.PcPrint
                End With
            End With

            Return dest
        End Function

        ''' <summary>
        ''' Builds a brand-new V40 collection with one new setting per source entry, in the same
        ''' order. For example, three source settings give three items at indexes 0 to 2. The source
        ''' items are only read.
        ''' </summary>
        Public Shared Function ConvertList(ByVal sourceList As DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            Dim i As Integer = 0
            Dim destlist As New DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim item As DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
            For i = 0 To sourceList.Count - 1
                item = New DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
                With item
                    .IsEnable = sourceList.Item(i).IsEnable
                    .Week = sourceList.Item(i).Week
                    ' On and off times are copied into the objects the new item already holds, so
                    ' a freshly constructed setting must provide non-null OnTime and OffTime.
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
                destlist.Add(item)
            Next
            Return destlist
        End Function

        ''' <summary>
        ''' Copies the enable flag and both time points, keeping each hour, minute and GMT direction
        ''' as stored.
        ''' </summary>
        Public Shared Function ConvertLunchTime(ByVal source As DataObjectV34.Device.AdminSetting.Permanent.Parameter.CLunchTime, ByRef dest As DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime) As DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime
            If dest Is Nothing Then
                dest = New DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime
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
        ''' The password and its enable flag are carried over exactly as stored in the V34 object.
        ''' </summary>
        Public Shared Function ConvertOverTime(ByVal source As DataObjectV34.Device.AdminSetting.Permanent.Parameter.COverTime, ByRef dest As DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime) As DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime
            If (dest Is Nothing) Then
                dest = New DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime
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
