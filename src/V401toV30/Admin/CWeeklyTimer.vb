' Converts a weekly timer admin setting from the v4.01 data objects to the v3.0 data objects.
' ConvertItem is the entry point. It copies the top-level flags, builds the timer list through
' ConvertList, and passes the lunch and overtime parts to ConvertLunchTime and ConvertOverTime,
' handing over dest's own sub-objects so they are filled in place. Each method that takes a ByRef
' dest creates that object when it is Nothing and returns it, so callers may pass Nothing or an
' existing object to overwrite. Source objects and their nested members are read without checks
' and must not be Nothing.
Namespace V401toV30.Admin
    Public Class CWeeklyTimer

        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer, _
                                                 ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer) _
                                                 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer
            ' Because dest is ByRef, the object created here is also handed back through the
            ' caller's variable.
            If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer()

            With dest
                .IsEnable = source.IsEnable
                ' The list on dest is always replaced, never merged. An empty source gives a fresh
                ' empty collection, the same result ConvertList would give for zero items.
                If source.WeeklyTimerSettingList.Count = 0 Then
                    .WeeklyTimerSettingList = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection()
                Else
                    .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
                End If
                ' Assigning the return value keeps LunchTime set on dest even when
                ' ConvertLunchTime had to create it because it was Nothing; OverTime below works
                ' the same way.
                .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)
                .OverTime = ConvertOverTime(source.OverTime, .OverTime)
                ' Permission is not replaced: dest's existing object is updated, so it must
                ' already exist.
                With .Permission
                    .FaxPrint = source.Permission.FaxPrint
                    .PcPrint = source.Permission.PcPrint
                End With
            End With
            Return dest
        End Function

        ''' <summary>
        ''' Builds a new v3.0 collection with one new setting per source entry, in the same order.
        ''' For example, three source entries give a three-item result whose item 0 copies source
        ''' item 0. The source collection is only read.
        ''' </summary>
        Public Shared Function ConvertList(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) _
                                                As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim i As Integer = 0
            Dim r As New DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection()
            For i = 0 To sourceList.Count - 1
                Dim w As New DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting()
                With w
                    .IsEnable = sourceList(i).IsEnable
                    .Week = sourceList(i).Week
                    ' OnTime and OffTime of the freshly constructed setting are filled in place,
                    ' so they must already exist. The GMT direction, hour and minute are copied
                    ' without range checks.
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
                r.Add(w)
            Next i
            Return r
        End Function

        ''' <summary>
        ''' Writes into dest's existing OnTime and OffTime objects instead of creating new ones.
        ''' </summary>
        Public Shared Function ConvertLunchTime(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime, _
                                                         ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime) _
                                                         As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime
            If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime()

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

        Public Shared Function ConvertOverTime(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime, _
                                                        ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime) _
                                                        As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime
            If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime()

            With dest
                .IsEnable = source.IsEnable
                ' The password and its enable flag are carried over as stored, with no
                ' transformation.
                .Password = source.Password
                .IsPasswordEnable = source.IsPasswordEnable
            End With
            Return dest
        End Function

    End Class
End Namespace
