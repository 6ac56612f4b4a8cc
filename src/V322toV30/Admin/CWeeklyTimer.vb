' Converts a weekly timer admin setting from the v3.22 data object model into the v3.0 model,
' copying it field by field. ConvertItem is the entry point: it fills or creates the destination,
' passes the schedule list to ConvertList, and passes the lunch and overtime parts to
' ConvertLunchTime and ConvertOverTime. Each helper that takes a ByRef destination creates it when
' it is Nothing and otherwise writes into the object it was given. Callers can therefore pass an
' existing v3.0 object to update, or Nothing to get a new one.
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent
Namespace V322toV30.Admin
Public Class CWeeklyTimer
    Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.CWeeklyTimer, _
                                        ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer) _
                                     As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer
        ' dest is ByRef, so when a new object is made here the caller's variable also points to it
        ' afterwards.
        If CObj(dest) Is Nothing Then
            dest = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer
        End If
        With dest
            .IsEnable = source.IsEnable
            ' Both branches assign a fresh collection, so entries already in dest's list are
            ' discarded rather than merged; an empty source gives an empty list.
            If source.WeeklyTimerSettingList.Count = 0 Then
                .WeeklyTimerSettingList = New CWeeklyTimerSettingCollection
            Else
                .WeeklyTimerSettingList = CWeeklyTimer.ConvertList(source.WeeklyTimerSettingList)
            End If
            ' The current LunchTime is passed ByRef, so an existing sub-object is filled in place
            ' and only a missing one is replaced by a new instance; the same holds for OverTime on
            ' the next line.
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

    ''' <summary>
    ''' Builds a new v3.0 collection with one setting per source entry, kept in the same order; for
    ''' example, three source entries give three settings at indexes 0 to 2.
    ''' </summary>
    Public Shared Function ConvertList(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As CWeeklyTimerSettingCollection
        Dim i As Integer = 0
        Dim destList As New CWeeklyTimerSettingCollection
        Dim temp As CWeeklyTimerSetting
        For i = 0 To sourceList.Count - 1
            temp = New CWeeklyTimerSetting
            With temp
                .IsEnable = sourceList(i).IsEnable
                .Week = sourceList(i).Week
                ' OnTime and OffTime are written into the sub-objects the new setting already
                ' holds; nothing is created for them here.
                With .OnTime
                    .Enable = sourceList(i).OnTime.Enable
                    .GmtDirection = sourceList(i).OnTime.GmtDirection
                    .Hour = sourceList(i).OnTime.Hour
                    .Minute = sourceList(i).OnTime.Minute
                End With
                With .OffTime
                    .Enable = sourceList(i).OffTime.Enable
                    .GmtDirection = sourceList(i).OffTime.GmtDirection
                    .Hour = sourceList(i).OffTime.Hour
                    .Minute = sourceList(i).OffTime.Minute
                End With
            End With
            destList.Add(temp)
        Next i
        Return destList
    End Function

    Public Shared Function ConvertLunchTime(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.CLunchTime, _
                                            ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime) _
                                         As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime
        If CObj(dest) Is Nothing Then
            dest = New CLunchTime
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

    Public Shared Function ConvertOverTime(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.COverTime, _
                                           ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime) _
                                         As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime
        If CObj(dest) Is Nothing Then
            dest = New COverTime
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
