' Copies a V32 weekly-timer admin setting into its V31 counterpart, field by field. ConvertItem is
' the entry point: it fills the caller's object, builds the timer list through ConvertList, and
' hands lunch time and overtime to ConvertLunchTime and ConvertOverTime. Each of those gets dest's
' current sub-object, so existing V31 objects are filled in place rather than replaced. Each
' helper can also be called on its own.
Option Strict On
Option Explicit On
Imports DRADEVIO.bt.psa.v3


Namespace V32toV31.Admin
    Public Class CWeeklyTimer

        Public Shared Function ConvertItem(ByVal source As DataObjectV32.Device.AdminSetting.Permanent.CWeeklyTimer, ByRef dest As DataObjectV31.Device.AdminSetting.Permanent.CWeeklyTimer) As DataObjectV31.Device.AdminSetting.Permanent.CWeeklyTimer
            ' dest is ByRef, so a newly created object is written back into the caller's variable.
            ' An existing object is overwritten in place, and any field not copied below keeps its
            ' old value.
            If dest Is Nothing Then dest = New DataObjectV31.Device.AdminSetting.Permanent.CWeeklyTimer
            With dest
                .IsEnable = source.IsEnable
                ' Both branches assign a new collection, so entries already in dest's list are
                ' dropped. For a count of 0, ConvertList would also return an empty collection.
                If source.WeeklyTimerSettingList.Count = 0 Then
                    .WeeklyTimerSettingList = New DataObjectV31.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
                Else
                    .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
                End If
                ' Passing .LunchTime ByRef lets ConvertLunchTime create the object when it is
                ' Nothing, and the returned reference is then stored back into the property.
                .LunchTime = ConvertLunchTime( _
                    source.LunchTime, _
                    .LunchTime)
                .OverTime = ConvertOverTime( _
                    source.OverTime, _
                    .OverTime)
                ' Permission is written in place and never created here, so dest.Permission must
                ' already be non-Nothing.
                With .Permission
                    .FaxPrint = source.Permission.FaxPrint
                    .PcPrint = source.Permission.PcPrint
                End With
            End With
            Return dest
        End Function
        ''' <summary>
        ''' Builds a new V31 collection with one new setting per source entry, in the same order.
        ''' For example, 3 source entries become destList items 0 to 2. An empty source gives an
        ''' empty collection.
        ''' </summary>
        Public Shared Function ConvertList(ByVal sourceList As DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As DataObjectV31.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim i As Integer = 0
            Dim destList As New DataObjectV31.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim dest As DataObjectV31.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
            For i = 0 To sourceList.Count - 1 Step 1
                dest = New DataObjectV31.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
                With dest
                    .IsEnable = sourceList(i).IsEnable
                    .Week = sourceList(i).Week
                    ' OnTime and OffTime are filled on the freshly constructed setting, so its
                    ' constructor must create both objects.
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
                destList.Add(dest)
            Next

            Return destList
        End Function
        ''' <summary>
        ''' Follows the same create-or-reuse pattern as ConvertItem. It copies the enable flag and
        ''' the enable, GMT direction, hour and minute of both the on time and the off time.
        ''' </summary>
        Public Shared Function ConvertLunchTime(ByVal source As DataObjectV32.Device.AdminSetting.Permanent.Parameter.CLunchTime, ByRef dest As DataObjectV31.Device.AdminSetting.Permanent.Parameter.CLunchTime) As DataObjectV31.Device.AdminSetting.Permanent.Parameter.CLunchTime
            If dest Is Nothing Then dest = New DataObjectV31.Device.AdminSetting.Permanent.Parameter.CLunchTime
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
        ''' Copies the overtime enable flag, the password and the password-enable flag unchanged,
        ''' reusing dest when one is given.
        ''' </summary>
        Public Shared Function ConvertOverTime(ByVal source As DataObjectV32.Device.AdminSetting.Permanent.Parameter.COverTime, ByRef dest As DataObjectV31.Device.AdminSetting.Permanent.Parameter.COverTime) As DataObjectV31.Device.AdminSetting.Permanent.Parameter.COverTime
            If dest Is Nothing Then dest = New DataObjectV31.Device.AdminSetting.Permanent.Parameter.COverTime
            With dest
                .IsEnable = source.IsEnable
                .Password = source.Password
                .IsPasswordEnable = source.IsPasswordEnable
            End With
            Return dest
        End Function
    End Class
End Namespace
