' Copies a V40 weekly timer setting into the V31 weekly timer object, field by field. ConvertItem
' is the entry point. It sets the top-level flag and the permissions itself and rebuilds the day
' list through ConvertList. It hands the lunch-time and overtime parts to ConvertLunchTime and
' ConvertOverTime, passing the destination's existing sub-objects so they are updated in place.
' ConvertItem, ConvertLunchTime and ConvertOverTime take the destination ByRef, create it when it
' is Nothing and return that same reference, and the Shared converters keep no state between
' calls.
Imports V40 = DRADEVIO.bt.psa.v4
Imports V31 = DRADEVIO.bt.psa.v3
Namespace V40toV31.Admin
    ''' <summary>
    ''' CWeekelyTimer 
    ''' </summary>
    ''' <remarks>V40→V31</remarks>
    Public Class CWeeklyTimer
        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub
        ''' <summary>
        ''' CWeekelyTimerコンバート処理
        ''' </summary>
        ''' <param name="source">コンバート元オブジェクト</param>
        ''' <param name="dest">コンバート先オブジェクト</param>
        ''' <returns>コンバート先オブジェクト</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As V40.DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer, _
                ByRef dest As V31.DataObjectV31.Device.AdminSetting.Permanent.CWeeklyTimer) _
                                 As V31.DataObjectV31.Device.AdminSetting.Permanent.CWeeklyTimer
            ' Because dest is ByRef, a newly created object is also written back to the caller's
            ' variable; an existing object is reused, so V31 fields not assigned below keep their
            ' earlier values. A Nothing source throws NullReferenceException on the first read.
            If (dest Is Nothing) Then dest = New V31.DataObjectV31.Device.AdminSetting.Permanent.CWeeklyTimer

            With dest
                .IsEnable = source.IsEnable
                ' Either branch gives dest a new collection, so entries already in the old V31
                ' list are discarded rather than merged with the converted ones.
                If source.WeeklyTimerSettingList.Count = 0 Then
                    .WeeklyTimerSettingList = New V31.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
                Else
                    .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
                End If

                ' Passing the property ByRef makes VB copy it to a temporary and write it back
                ' after the call, and the result is assigned again, so a Nothing LunchTime ends up
                ' as the object ConvertLunchTime creates.
                .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)
                .OverTime = ConvertOverTime(source.OverTime, .OverTime)
                ' Only FaxPrint and PcPrint are carried over, and they are written into the
                ' Permission object dest already holds rather than into a new one.
                With .Permission
                    .FaxPrint = source.Permission.FaxPrint
                    .PcPrint = source.Permission.PcPrint
                End With
            End With
            Return dest
        End Function
        ''' <summary>
        ''' CWeekelyTimerList部分コンバート処理
        ''' </summary>
        ''' <param name="sourceList">コンバート元オブジェクト</param>
        ''' <returns>コンバート先オブジェクト</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList(ByVal sourceList As V40.DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) _
                    As V31.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim weeklyTimerSettingList As New V31.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim weeklyTimerSetting As V31.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting

            ' Entries are converted in source order, so three V40 days give three V31 entries,
            ' with index i in the result matching index i in the source.
            For i As Integer = 0 To sourceList.Count - 1
                weeklyTimerSetting = New V31.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
                With weeklyTimerSetting
                    .IsEnable = sourceList(i).IsEnable
                    .Week = sourceList(i).Week
                    ' On and off times are copied member by member into the objects the new
                    ' setting holds, with GmtDirection, Hour and Minute taken unchanged, without
                    ' any range check or time-zone adjustment.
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
                weeklyTimerSettingList.Add(weeklyTimerSetting)
            Next
            Return weeklyTimerSettingList
        End Function
        ''' <summary>
        ''' CWeekelyTimerLunchTime部分コンバート処理
        ''' </summary>
        ''' <param name="source">コンバート元オブジェクト</param>
        ''' <param name="dest">コンバート先オブジェクト</param>
        ''' <returns>コンバート先オブジェクト</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertLunchTime(ByVal source As V40.DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime, _
                ByRef dest As V31.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CLunchTime) _
                            As V31.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CLunchTime
            ' An existing dest keeps its own OnTime and OffTime objects; only their fields are
            ' overwritten.
            If (dest Is Nothing) Then dest = New V31.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CLunchTime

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
        ''' CWeekelyTimerOverTime部分コンバート処理
        ''' </summary>
        ''' <param name="source">コンバート元オブジェクト</param>
        ''' <param name="dest">コンバート先オブジェクト</param>
        ''' <returns>コンバート先オブジェクト</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertOverTime(ByVal source As V40.DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime, _
                ByRef dest As V31.DataObjectV31.Device.AdminSetting.Permanent.Parameter.COverTime) _
                            As V31.DataObjectV31.Device.AdminSetting.Permanent.Parameter.COverTime
            If (dest Is Nothing) Then dest = New V31.DataObjectV31.Device.AdminSetting.Permanent.Parameter.COverTime

            With dest
                .IsEnable = source.IsEnable
                ' The password is copied verbatim together with its enable flag, so both keep the
                ' V40 state.
                .Password = source.Password
                .IsPasswordEnable = source.IsPasswordEnable
            End With
            Return dest
        End Function
    End Class
End Namespace
