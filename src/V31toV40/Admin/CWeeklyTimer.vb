' Converts V31 weekly timer settings into V40 form. ConvertItem copies the enable switch and print
' permissions and rebuilds the per-day setting list through ConvertList. It passes the existing
' lunch-time and overtime objects of dest to ConvertLunchTime and ConvertOverTime. Those two fill
' the objects in place, or create them when they are Nothing, and return them so ConvertItem can
' store the result back on dest.
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device
Imports DRADEVIO.bt.psa.v3.DataObjectV31.Device

Namespace V31toV40.Admin
    Public Class CWeeklyTimer
        Public Shared Function ConvertItem(ByVal source As DataObjectV31.Device.AdminSetting.Permanent.CWeeklyTimer, ByRef dest As DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer) As DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer
            If dest Is Nothing Then
                dest = New DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer
            End If
            With dest
                .IsEnable = source.IsEnable
                ' Either branch leaves a new collection on dest and discards whatever list it
                ' held. An empty source gives an empty list, the same result ConvertList would
                ' return.
                If source.WeeklyTimerSettingList.Count = 0 Then
                    .WeeklyTimerSettingList = New DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

                Else
                    .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)

                End If
                ' The current LunchTime and OverTime of dest are passed ByRef and the result is
                ' assigned back, so an existing object is reused and a missing one is created.
                .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)
                .OverTime = ConvertOverTime(source.OverTime, .OverTime)
                ' Permission is written in place and is not created here, so dest must already
                ' hold it.
                .Permission.FaxPrint = source.Permission.FaxPrint
                .Permission.PcPrint = source.Permission.PcPrint
            End With

            Return dest
        End Function

        Public Shared Function ConvertList(ByVal objV20WeeklyTimerSettingCollection As DataObjectV31.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim idx As Integer = 0
            Dim objV23WeeklyTimerSettingCollection As New DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim objV23WeeklyTimerSetting As DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
            ' One new V40 setting is made per source entry, in the same order. Each copies the
            ' day, the enable flag, and the on and off times with their hour, minute and GMT
            ' direction.
            For idx = 0 To objV20WeeklyTimerSettingCollection.Count - 1
                objV23WeeklyTimerSetting = New DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
                With objV23WeeklyTimerSetting
                    .IsEnable = objV20WeeklyTimerSettingCollection(idx).IsEnable
                    .Week = objV20WeeklyTimerSettingCollection(idx).Week
                    With .OnTime
                        .Enable = objV20WeeklyTimerSettingCollection(idx).OnTime.Enable
                        .GmtDirection = objV20WeeklyTimerSettingCollection(idx).OnTime.GmtDirection
                        .Hour = objV20WeeklyTimerSettingCollection(idx).OnTime.Hour
                        .Minute = objV20WeeklyTimerSettingCollection(idx).OnTime.Minute
                    End With
                    With .OffTime
                        .Enable = objV20WeeklyTimerSettingCollection(idx).OffTime.Enable
                        .GmtDirection = objV20WeeklyTimerSettingCollection(idx).OffTime.GmtDirection
                        .Hour = objV20WeeklyTimerSettingCollection(idx).OffTime.Hour
                        .Minute = objV20WeeklyTimerSettingCollection(idx).OffTime.Minute
                    End With
                End With
                objV23WeeklyTimerSettingCollection.Add(objV23WeeklyTimerSetting)
            Next
            Return objV23WeeklyTimerSettingCollection
        End Function

        Public Shared Function ConvertLunchTime(ByVal objV20LunchTime As DataObjectV31.Device.AdminSetting.Permanent.Parameter.CLunchTime, _
                                ByRef objV23LunchTime As DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime) As DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime
            ' Only the enable flag and the on and off time fields are copied. The OnTime and
            ' OffTime objects are written in place, so they must already exist on the V40 object.
            If objV23LunchTime Is Nothing Then
                objV23LunchTime = New DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime
            End If
            With objV23LunchTime
                .IsEnable = objV20LunchTime.IsEnable
                With .OnTime
                    .Enable = objV20LunchTime.OnTime.Enable
                    .GmtDirection = objV20LunchTime.OnTime.GmtDirection
                    .Hour = objV20LunchTime.OnTime.Hour
                    .Minute = objV20LunchTime.OnTime.Minute
                End With
                With .OffTime
                    .Enable = objV20LunchTime.OffTime.Enable
                    .GmtDirection = objV20LunchTime.OffTime.GmtDirection
                    .Hour = objV20LunchTime.OffTime.Hour
                    .Minute = objV20LunchTime.OffTime.Minute
                End With
            End With

            Return objV23LunchTime

        End Function

        Public Shared Function ConvertOverTime(ByVal objV20OverTime As DataObjectV31.Device.AdminSetting.Permanent.Parameter.COverTime, _
                                ByRef objV23OverTime As DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime) As DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime
            ' A supplied object is overwritten field by field, and a missing one is created. The
            ' overtime switch, password and password enable flag are copied unchanged.
            If objV23OverTime Is Nothing Then
                objV23OverTime = New DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime
            End If
            With objV23OverTime
                .IsEnable = objV20OverTime.IsEnable
                .Password = objV20OverTime.Password
                .IsPasswordEnable = objV20OverTime.IsPasswordEnable
            End With

            Return objV23OverTime
        End Function

    End Class

End Namespace
