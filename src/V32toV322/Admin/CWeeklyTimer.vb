' Converts weekly timer administration settings from the v3 model to the v4 model. ConvertItem
' copies the top-level switch and the permissions itself. It passes the per-day schedule to
' ConvertList and the lunch-time and overtime blocks to ConvertLunchTime and ConvertOverTime. The
' block converters follow the same pattern as ConvertItem: they fill dest in place, create it
' first only when it is Nothing, and return it.
Namespace V32toV322.Admin
    Public Class CWeeklyTimer

        Public Shared Function ConvertItem(ByVal source As v3.DataObjectV32.Device.AdminSetting.Permanent.CWeeklyTimer, _
                                           ByRef dest As v4.DataObjectV322.Device.AdminSetting.Permanent.CWeeklyTimer _
                                           ) As v4.DataObjectV322.Device.AdminSetting.Permanent.CWeeklyTimer

            If dest Is Nothing Then
                dest = New v4.DataObjectV322.Device.AdminSetting.Permanent.CWeeklyTimer
            End If

            With dest
                .IsEnable = source.IsEnable
                ' Both branches assign a brand-new collection, so any schedule already on dest is
                ' replaced, not merged. An empty source yields an empty list.
                If source.WeeklyTimerSettingList.Count = 0 Then
                    .WeeklyTimerSettingList = New v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
                Else
                    .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
                End If
                ' The current LunchTime on dest is handed over to be filled in place, and the
                ' result is assigned back. The property therefore ends up non-Nothing even if it
                ' started as Nothing.
                .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)
                .OverTime = ConvertOverTime(source.OverTime, .OverTime)
                ' Permission is written into, not replaced, so it must already exist on dest.
                With .Permission
                    .FaxPrint = source.Permission.FaxPrint
                    .PcPrint = source.Permission.PcPrint
                End With
            End With
            Return dest
        End Function

        ''' <summary>
        ''' Builds one new setting per source item, in index order, copying the enable flag, the
        ''' week and both the on and off times. The source items themselves are not modified.
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim intCount As Integer = 0

            Dim list As New v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim data As v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting

            For intCount = 0 To source.Count - 1
                data = New v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting

                With data
                    .IsEnable = source.Item(intCount).IsEnable
                    .Week = source.Item(intCount).Week

                    ' OnTime and OffTime are filled on the newly created setting, so its
                    ' constructor must provide them.
                    With .OnTime
                        .Enable = source.Item(intCount).OnTime.Enable
                        .GmtDirection = source.Item(intCount).OnTime.GmtDirection
                        ' Hour and minute are copied without range checks.
                        .Hour = source.Item(intCount).OnTime.Hour
                        .Minute = source.Item(intCount).OnTime.Minute
                    End With
                    With .OffTime
                        .Enable = source.Item(intCount).OffTime.Enable
                        .GmtDirection = source.Item(intCount).OffTime.GmtDirection
                        .Hour = source.Item(intCount).OffTime.Hour
                        .Minute = source.Item(intCount).OffTime.Minute
                    End With

                End With

                list.Add(data)
            Next

            Return list
        End Function

        ''' <summary>
        ''' Copies the enable flag and both the on and off times, including GMT direction, into
        ''' dest.
        ''' </summary>
        Public Shared Function ConvertLunchTime(ByVal source As v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CLunchTime, _
                                                ByRef dest As v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.CLunchTime _
                                                ) As v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.CLunchTime
            If dest Is Nothing Then
                dest = New v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.CLunchTime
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

        Public Shared Function ConvertOverTime(ByVal source As v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.COverTime, _
                                               ByRef dest As v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.COverTime _
                                               ) As v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.COverTime
            If dest Is Nothing Then
                dest = New v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.COverTime
            End If

            With dest
                .IsEnable = source.IsEnable
                ' The password is copied exactly as stored, with no transformation.
                .Password = source.Password
                .IsPasswordEnable = source.IsPasswordEnable
            End With

            Return dest
        End Function

    End Class
End Namespace
