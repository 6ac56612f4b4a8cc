' Copies a weekly timer admin setting from the V31 data object model into the V322 model.
' ConvertItem sets the top-level flags, then hands the schedule list to ConvertList and the lunch
' and overtime blocks to ConvertLunchTime and ConvertOverTime. Each helper assigns fields
' directly, with no range checks or value changes. Every access reads straight through the source,
' so the source and its nested objects must not be Nothing.
Imports System
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common
Imports DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter

Namespace V31toV322.Admin
    Public Class CWeeklyTimer

        ''' <summary>
        ''' The ByRef dest is created when the caller passes Nothing and is written back to the
        ''' caller's variable. The same instance is also returned, so either the argument or the
        ''' return value can be used.
        ''' </summary>
        Public Shared Function ConvertItem( _
    ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Permanent.CWeeklyTimer, _
    ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.CWeeklyTimer _
                                   ) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.CWeeklyTimer
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.CWeeklyTimer()
            End If

            With dest
                .IsEnable = source.IsEnable

                ' An empty source list yields a fresh empty V322 collection. A non-empty one goes
                ' through ConvertList, which also builds a new collection. Either way, entries
                ' already held in dest's list are replaced rather than merged.
                If source.WeeklyTimerSettingList.Count = 0 Then
                    .WeeklyTimerSettingList = New DataObjectV322.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

                Else
                    .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
                End If

                ' Passing dest's current LunchTime lets the helper fill that object when it
                ' exists, and create one when it is Nothing. The result is assigned back to the
                ' property in both cases. OverTime follows the same pattern on the next line.
                .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)
                .OverTime = ConvertOverTime(source.OverTime, .OverTime)

                ' Permission
                With .Permission
                    ' Permission is filled on the object dest already holds, with no Nothing
                    ' check. Only the fax-print and PC-print flags are carried over.
                    .FaxPrint = source.Permission.FaxPrint
                    .PcPrint = source.Permission.PcPrint
                End With 'source.Permission

            End With

            Return dest

        End Function


        ''' <summary>
        ''' Builds a new collection with one new setting per source item, added in index order. The
        ''' result has the same count as the source, and an empty source gives an empty collection.
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim i As Integer = 0
            Dim dest As New DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection()
            For i = 0 To source.Count - 1 Step 1
                Dim objWeeklyTimerSetting As New DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting()
                With objWeeklyTimerSetting
                    .IsEnable = source.Item(i).IsEnable
                    .Week = source.Item(i).Week

                    ' OnTime and OffTime are written onto the sub-objects held by the freshly
                    ' constructed setting. For each, the enable flag, GMT direction, hour and
                    ' minute are copied verbatim.
                    With .OnTime
                        .Enable = source.Item(i).OnTime.Enable
                        .GmtDirection = source.Item(i).OnTime.GmtDirection
                        .Hour = source.Item(i).OnTime.Hour
                        .Minute = source.Item(i).OnTime.Minute
                    End With 'source.Item(i).OnTime

                    With .OffTime
                        .Enable = source.Item(i).OffTime.Enable
                        .GmtDirection = source.Item(i).OffTime.GmtDirection
                        .Hour = source.Item(i).OffTime.Hour
                        .Minute = source.Item(i).OffTime.Minute
                    End With 'source.Item(i).OffTime

                End With
                dest.Add(objWeeklyTimerSetting)
            Next i
            Return dest

        End Function

        ''' <summary>
        ''' Uses the same reuse-or-create handling of dest as ConvertItem. It copies the enable flag
        ''' plus both the on and off times field by field.
        ''' </summary>
        Public Shared Function ConvertLunchTime( _
    ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CLunchTime, _
    ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.CLunchTime _
                               ) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.CLunchTime
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.CLunchTime()
            End If

            With dest
                .IsEnable = source.IsEnable
                With .OnTime
                    .Enable = source.OnTime.Enable
                    .GmtDirection = source.OnTime.GmtDirection
                    .Hour = source.OnTime.Hour
                    .Minute = source.OnTime.Minute
                End With 'source.OnTime

                With .OffTime
                    .Enable = source.OffTime.Enable
                    .GmtDirection = source.OffTime.GmtDirection
                    .Hour = source.OffTime.Hour
                    .Minute = source.OffTime.Minute
                End With 'source.OffTime
            End With

            Return dest

        End Function

        ''' <summary>
        ''' The password is copied as-is together with its enable flag and the overtime enable flag.
        ''' </summary>
        Public Shared Function ConvertOverTime( _
    ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.COverTime, _
    ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.COverTime _
                               ) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.COverTime
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.COverTime()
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
