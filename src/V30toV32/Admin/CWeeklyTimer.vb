' Converts v3.0 weekly timer settings to v3.2. ConvertItem copies the top-level flags and
' permissions itself and hands the per-day settings to ConvertList, the lunch break to
' ConvertLunchTime and the overtime settings to ConvertOverTime. The last two update the objects
' dest already holds, while the per-day list is always rebuilt.
Imports V30Permanent = DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent
Imports V30PermanentParameter = DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter
Imports V32Permanent = DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent
Imports V32PermanentParameter = DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter


Namespace V30toV32.Admin
    Public Class CWeeklyTimer

        ''' <summary>
        ''' convert WeeklyTimer
        ''' </summary>
        ''' <param name="source">v3.0 WeeklyTimer</param>
        ''' <param name="dest">v3.2 WeeklyTimer</param>
        ''' <returns>v3.2 WeeklyTimer</returns>
        Public Shared Function ConvertItem(ByVal source As V30Permanent.CWeeklyTimer, ByRef dest As V32Permanent.CWeeklyTimer) As V32Permanent.CWeeklyTimer
            ' A Nothing dest is created here and handed back through the ByRef parameter as well
            ' as the return value.
            If dest Is Nothing Then
                dest = New V32Permanent.CWeeklyTimer
            End If
            With dest
                .IsEnable = source.IsEnable
                ' Both branches assign a new collection, so dest's previous per-day list is
                ' discarded rather than merged; an empty source gives an empty list.
                If source.WeeklyTimerSettingList.Count = 0 Then
                    .WeeklyTimerSettingList = New V32PermanentParameter.CWeeklyTimerSettingCollection
                Else
                    .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
                End If
                ' dest's existing LunchTime is passed ByRef, so it is filled in place or created
                ' if Nothing, and the result is assigned back to the property.
                .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)
                .OverTime = ConvertOverTime(source.OverTime, .OverTime)
                ' Permission is written into, not created, so dest must already have one.
                With .Permission
                    .FaxPrint = source.Permission.FaxPrint
                    .PcPrint = source.Permission.PcPrint
                End With
            End With
            Return dest
        End Function

        ''' <summary>
        ''' Builds a new collection with one v3.2 setting per source item, kept in the same order.
        ''' Each item's week, enable flag and on and off times, including their GmtDirection, are
        ''' copied field by field.
        ''' </summary>
        Public Shared Function ConvertList(ByVal objV20WeeklyTimerSettingCollection As V30PermanentParameter.CWeeklyTimerSettingCollection) As V32PermanentParameter.CWeeklyTimerSettingCollection
            Dim i As Integer = 0
            Dim objV23WeeklyTimerSettingCollection As New V32PermanentParameter.CWeeklyTimerSettingCollection
            ' An empty source makes the loop run zero times, so an empty collection is returned.
            For i = 0 To objV20WeeklyTimerSettingCollection.Count - 1
                ' A new setting is created on each pass, so every added entry is a separate
                ' object.
                Dim objV23WeeklyTimerSetting As New V32PermanentParameter.CWeeklyTimerSetting
                With objV23WeeklyTimerSetting
                    .IsEnable = objV20WeeklyTimerSettingCollection.Item(i).IsEnable
                    .Week = objV20WeeklyTimerSettingCollection.Item(i).Week

                    With .OnTime
                        .Enable = objV20WeeklyTimerSettingCollection.Item(i).OnTime.Enable
                        .GmtDirection = objV20WeeklyTimerSettingCollection.Item(i).OnTime.GmtDirection
                        .Hour = objV20WeeklyTimerSettingCollection.Item(i).OnTime.Hour
                        .Minute = objV20WeeklyTimerSettingCollection.Item(i).OnTime.Minute
                    End With

                    With .OffTime
                        .Enable = objV20WeeklyTimerSettingCollection.Item(i).OffTime.Enable
                        .GmtDirection = objV20WeeklyTimerSettingCollection.Item(i).OffTime.GmtDirection
                        .Hour = objV20WeeklyTimerSettingCollection.Item(i).OffTime.Hour
                        .Minute = objV20WeeklyTimerSettingCollection.Item(i).OffTime.Minute
                    End With

                End With
                objV23WeeklyTimerSettingCollection.Add(objV23WeeklyTimerSetting)
            Next

            Return objV23WeeklyTimerSettingCollection
        End Function

        ''' <summary>
        ''' Copies the lunch break enable flag and both on and off times into objV23LunchTime,
        ''' creating it only when it is Nothing. Its OnTime and OffTime objects must already exist.
        ''' </summary>
        Public Shared Function ConvertLunchTime(ByVal objV20LunchTime As V30PermanentParameter.CLunchTime, ByRef objV23LunchTime As V32PermanentParameter.CLunchTime) As V32PermanentParameter.CLunchTime
            If objV23LunchTime Is Nothing Then
                objV23LunchTime = New V32PermanentParameter.CLunchTime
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

        ''' <summary>
        ''' Copies the overtime enable flag, password and password-enable flag, creating
        ''' objV23OverTime only when it is Nothing.
        ''' </summary>
        Public Shared Function ConvertOverTime(ByVal objV20OverTime As V30PermanentParameter.COverTime, ByRef objV23OverTime As V32PermanentParameter.COverTime) As V32PermanentParameter.COverTime
            If objV23OverTime Is Nothing Then
                objV23OverTime = New V32PermanentParameter.COverTime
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
