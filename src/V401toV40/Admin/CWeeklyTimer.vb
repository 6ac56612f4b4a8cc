' Converts a weekly power-timer admin setting from the V401 data-object model into the V40 model.
' ConvertItem is the entry point: it copies the top-level flags, then hands the per-day schedule
' to ConvertList and the lunch and overtime blocks to ConvertLunchTime and ConvertOverTime. The
' item converters take dest ByRef, create it when it is Nothing, and otherwise fill the existing
' object in place and return that same instance. None of the methods null-checks the source side,
' so every source object and nested time block must be present.
Option Strict On

Imports DRADEVIO.bt.psa.v4.DataObjectV401
Imports DRADEVIO.bt.psa.v4.DataObjectV40

Namespace V401toV40.Admin

    Public Class CWeeklyTimer

#Region "Public Shared Function"
        ''' <summary>
        ''' Because dest is ByRef, an object created here is also written back to the caller's
        ''' variable, and an existing object passed in is updated rather than replaced.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer, ByRef dest As DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer) As DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer

            If dest Is Nothing Then
                dest = New DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer
            End If

            With dest
                .IsEnable = source.IsEnable
                ' The schedule list is replaced rather than merged, so settings already on dest
                ' are discarded; an empty source gives a fresh empty collection.
                If (source.WeeklyTimerSettingList.Count = 0) Then
                    .WeeklyTimerSettingList = New DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
                Else
                    .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
                End If
                ' The current nested object is passed in and reused, so a new LunchTime is created
                ' only when dest had none; OverTime on the next line works the same way.
                .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)
                .OverTime = ConvertOverTime(source.OverTime, .OverTime)
                ' Permission is not created here, so dest.Permission must already be non-null;
                ' only the two print flags are carried over.
                With .Permission
                    .FaxPrint = source.Permission.FaxPrint
                    .PcPrint = source.Permission.PcPrint
                End With
            End With

            Return dest
        End Function

        ''' <summary>
        ''' Builds a new V40 collection with one setting per source entry, in source order; three
        ''' source entries at indices 0 to 2 give a three-item result, and an empty source makes the
        ''' loop run zero times.
        ''' </summary>
        Public Shared Function ConvertList(ByVal sourceList As DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim nCnt As Integer = 0

            Dim dest As New DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            For nCnt = 0 To sourceList.Count - 1
                Dim objSource As New DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
                With objSource
                    .IsEnable = sourceList(nCnt).IsEnable
                    .Week = sourceList(nCnt).Week
                    ' OnTime and OffTime are filled field by field rather than assigned, so the
                    ' newly constructed setting must already provide both objects.
                    With .OnTime
                        .Enable = sourceList(nCnt).OnTime.Enable
                        .GmtDirection = sourceList(nCnt).OnTime.GmtDirection
                        .Hour = sourceList(nCnt).OnTime.Hour
                        .Minute = sourceList(nCnt).OnTime.Minute
                    End With

                    With .OffTime
                        .Enable = sourceList(nCnt).OffTime.Enable
                        .GmtDirection = sourceList(nCnt).OffTime.GmtDirection
                        .Hour = sourceList(nCnt).OffTime.Hour
                        .Minute = sourceList(nCnt).OffTime.Minute
                    End With
                End With

                dest.Add(objSource)
            Next
            Return dest
        End Function

        ''' <summary>
        ''' The nested OnTime and OffTime on dest are filled in place, so they must already exist.
        ''' </summary>
        Public Shared Function ConvertLunchTime(ByVal source As DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime, ByRef dest As DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime) As DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime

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
        ''' The overtime password and its enable flag are copied unchanged.
        ''' </summary>
        Public Shared Function ConvertOverTime(ByVal source As DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime, ByRef dest As DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime) As DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime

            If dest Is Nothing Then
                dest = New DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime
            End If

            With dest
                .IsEnable = source.IsEnable
                .Password = source.Password
                .IsPasswordEnable = source.IsPasswordEnable
            End With

            Return dest
        End Function

#End Region

    End Class
End Namespace
