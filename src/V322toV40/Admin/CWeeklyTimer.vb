' Converts a V322 weekly-timer admin setting into its V40 form by copying values field by field.
' ConvertItem is the entry point. It fills the destination object, or creates one when it is
' Nothing. It hands the schedule list to ConvertList and the lunch-time and over-time parts to
' ConvertLunchTime and ConvertOverTime. Each helper that takes a ByRef dest creates the object
' when it is Nothing and returns the same object it filled, so callers may use either the argument
' or the return value. Values are copied without range checks, and a Nothing source or source
' member raises a NullReferenceException.
Namespace V322toV40.Admin
    Public Class CWeeklyTimer


        ''' <summary>
        ''' 設定値変換
        ''' </summary>
        ''' <param name="source">変換元週間タイマー設定データ</param>
        ''' <param name="dest">変換先週間タイマー設定データ</param>
        ''' <returns>変換後週間タイマー設定データ</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DataObjectV322.Device.AdminSetting.Permanent.CWeeklyTimer, _
                                           ByRef dest As DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer) As DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer
            ' Because dest is ByRef, a newly created object here also reaches the caller's
            ' variable, not just the return value.
            If dest Is Nothing Then
                dest = New DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer
            End If
            With dest
                .IsEnable = source.IsEnable

                ' Either branch replaces the destination's previous list rather than merging into
                ' it, so schedule entries already in dest are discarded.
                If source.WeeklyTimerSettingList.Count = 0 Then
                    .WeeklyTimerSettingList = New DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
                Else
                    .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
                End If
                ' The existing LunchTime and OverTime of dest are passed ByRef through their
                ' properties, which VB copies in and writes back through the setter. Present
                ' sub-objects are updated in place, and Nothing ones are created by the helper.
                .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)
                .OverTime = ConvertOverTime(source.OverTime, .OverTime)

                ' No Permission instance is created here, so dest.Permission must already exist,
                ' and only FaxPrint and PcPrint are carried over.
                With .Permission
                    .FaxPrint = source.Permission.FaxPrint
                    .PcPrint = source.Permission.PcPrint
                End With
            End With

            Return dest
        End Function

        ''' <summary>
        ''' 週間プログラムタイマー設定を変換する
        ''' </summary>
        ''' <param name="sourceList"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList(ByVal sourceList As DataObjectV322.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            Dim i_int As Integer = 0

            ' Assigning to the function name sets the return value, which is returned at End
            ' Function. A new collection is built on every call.
            ConvertList = New DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            ' Order is preserved, so source item i becomes result item i. With a count of 0 the
            ' loop body never runs and an empty collection is returned.
            For i_int = 0 To sourceList.Count - 1
                ' OnTime and OffTime are written without being created, so the V40 entry's
                ' constructor must supply them.
                Dim dest As New DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
                With dest
                    .IsEnable = sourceList(i_int).IsEnable
                    .Week = sourceList(i_int).Week
                    With .OnTime
                        .Enable = sourceList(i_int).OnTime.Enable
                        .GmtDirection = sourceList(i_int).OnTime.GmtDirection
                        .Hour = sourceList(i_int).OnTime.Hour
                        .Minute = sourceList(i_int).OnTime.Minute
                    End With
                    With .OffTime
                        .Enable = sourceList(i_int).OffTime.Enable
                        .GmtDirection = sourceList(i_int).OffTime.GmtDirection
                        .Hour = sourceList(i_int).OffTime.Hour
                        .Minute = sourceList(i_int).OffTime.Minute
                    End With
                End With
                Call ConvertList.Add(dest)
            Next

        End Function

        ''' <summary>
        ''' LunchTimeを変換する
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertLunchTime(ByVal source As DataObjectV322.Device.AdminSetting.Permanent.Parameter.CLunchTime, _
                                                ByRef dest As DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime) As DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime
            ' Same create-if-Nothing rule as ConvertItem, and the object filled is the one
            ' returned.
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
        ''' OverTimeを変換する
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertOverTime(ByVal source As DataObjectV322.Device.AdminSetting.Permanent.Parameter.COverTime, _
                                               ByRef dest As DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime) As DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime
            If dest Is Nothing Then
                dest = New DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime
            End If
            With dest
                .IsEnable = source.IsEnable
                ' The password and its enable flag are copied exactly as stored, with no
                ' transformation.
                .Password = source.Password
                .IsPasswordEnable = source.IsPasswordEnable
            End With
            Return dest
        End Function

    End Class
End Namespace
