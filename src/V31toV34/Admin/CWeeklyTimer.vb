' Converts a V31 weekly timer setting into V34 form. ConvertItem copies the top-level flags and
' permissions and delegates the rest: ConvertList rebuilds the per-day setting collection, while
' ConvertLunchTime and ConvertOverTime fill the dest's existing lunch and overtime objects,
' creating them only when they are Nothing. The setting list is always replaced by a new
' collection, whereas the lunch and overtime objects are reused when present.
Option Explicit On
Option Strict On
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent
Namespace V31toV34.Admin
    Public Class CWeeklyTimer
        ''' <summary>
        ''' Allocates dest when it is Nothing, and the ByRef parameter hands the new object back to
        ''' the caller along with the return value. Permission is written into the existing
        ''' sub-object, so it must already exist on dest.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Permanent.CWeeklyTimer, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer
            End If
            With dest
                .IsEnable = source.IsEnable
                ' Both branches install a new collection. An empty source gets a fresh empty
                ' collection, and ConvertList would also return an empty one for zero items, so
                ' earlier dest entries are discarded either way.
                If source.WeeklyTimerSettingList.Count = 0 Then
                    .WeeklyTimerSettingList = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection()
                Else
                    .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
                End If
                ' LunchTime is passed ByRef and also reassigned from the return value, so dest
                ' ends up holding the same object whether it already existed or was created inside
                ' the call.
                .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)
                .OverTime = ConvertOverTime(source.OverTime, .OverTime)
                With .Permission
                    .FaxPrint = source.Permission.FaxPrint
                    .PcPrint = source.Permission.PcPrint
                End With
            End With

            Return dest
        End Function
        ''' <summary>
        ''' Builds one new setting per source item, in the same order. OnTime and OffTime are
        ''' written into sub-objects that the new setting must already provide, and an empty source
        ''' returns an empty collection.
        ''' </summary>
        Public Shared Function ConvertList(ByVal objV20WeeklyTimerSettingCollection As DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim cnt As Integer = 0
            Dim dest As New DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim WeeklyTimerSetting As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
            For cnt = 0 To objV20WeeklyTimerSettingCollection.Count - 1
                WeeklyTimerSetting = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting()
                With WeeklyTimerSetting
                    .IsEnable = objV20WeeklyTimerSettingCollection.Item(cnt).IsEnable
                    .Week = objV20WeeklyTimerSettingCollection.Item(cnt).Week
                    With .OnTime
                        .Enable = objV20WeeklyTimerSettingCollection.Item(cnt).OnTime.Enable
                        ' GmtDirection, Hour and Minute are copied as they are, with no range
                        ' check or time-zone adjustment.
                        .GmtDirection = objV20WeeklyTimerSettingCollection.Item(cnt).OnTime.GmtDirection
                        .Hour = objV20WeeklyTimerSettingCollection.Item(cnt).OnTime.Hour
                        .Minute = objV20WeeklyTimerSettingCollection.Item(cnt).OnTime.Minute
                    End With
                    With .OffTime
                        .Enable = objV20WeeklyTimerSettingCollection.Item(cnt).OffTime.Enable
                        .GmtDirection = objV20WeeklyTimerSettingCollection.Item(cnt).OffTime.GmtDirection
                        .Hour = objV20WeeklyTimerSettingCollection.Item(cnt).OffTime.Hour
                        .Minute = objV20WeeklyTimerSettingCollection.Item(cnt).OffTime.Minute
                    End With
                End With
                dest.Add(WeeklyTimerSetting)
            Next
            Return dest
        End Function
        ''' <summary>
        ''' Copies the enable flag and the on and off times into objV23LunchTime, creating it when
        ''' it is Nothing. Its OnTime and OffTime must already exist.
        ''' </summary>
        Public Shared Function ConvertLunchTime(ByVal objV20LunchTime As DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CLunchTime, ByRef objV23LunchTime As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CLunchTime) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CLunchTime

            If objV23LunchTime Is Nothing Then
                objV23LunchTime = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CLunchTime()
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
        ''' Copies the enable flag, password and password-enable flag unchanged, creating
        ''' objV23OverTime when it is Nothing.
        ''' </summary>
        Public Shared Function ConvertOverTime(ByVal objV20OverTime As DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.COverTime, ByRef objV23OverTime As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.COverTime) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.COverTime

            If objV23OverTime Is Nothing Then
                objV23OverTime = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.COverTime()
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
