' Copies a weekly timer configuration from the v4 data objects into the matching v3 data objects,
' field by field. ConvertItem is the entry point. It fills the destination, or creates one, and
' builds a fresh list of per-day settings through ConvertList. It then hands the lunch-time and
' overtime blocks to ConvertLunchTime and ConvertOverTime, passing the destination's existing
' sub-objects so they are updated in place when present. All four methods are Shared and keep no
' state. Each ByRef dest that arrives as Nothing is replaced with a new instance, so the caller's
' variable ends up pointing at the filled object.
Option Strict On
Option Explicit On
Option Infer On

Namespace V401toV31.Admin

    Public Class CWeeklyTimer


#Region "Method"
        ''' <summary>
        ''' Convert Class CWeeklyTimer
        ''' </summary>
        ''' <param name="source">source</param>
        ''' <param name="dest">destination</param>
        ''' <returns>converted Value</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function ConvertItem(ByVal source As v4.DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer, _
             ByRef dest As v3.DataObjectV31.Device.AdminSetting.Permanent.CWeeklyTimer) _
             As v3.DataObjectV31.Device.AdminSetting.Permanent.CWeeklyTimer

            ' Creating the destination here lets callers pass Nothing; because dest is ByRef, the
            ' new object is written back to the caller's variable as well as returned.
            If dest Is Nothing Then
                dest = New v3.DataObjectV31.Device.AdminSetting.Permanent.CWeeklyTimer
            End If

            With dest
                .IsEnable = source.IsEnable
                ' An empty source gets a new empty v3 collection; otherwise ConvertList builds a
                ' new one, so in both cases any list already held by dest is replaced, not merged.
                If source.WeeklyTimerSettingList.Count = 0 Then
                    .WeeklyTimerSettingList = New v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
                Else
                    .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
                End If
                ' The destination's current LunchTime is passed ByRef and the result is assigned
                ' back, so an existing object is updated in place and a Nothing one is replaced by
                ' a newly created object.
                .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)
                .OverTime = ConvertOverTime(source.OverTime, .OverTime)
                ' Permission is written in place and is not created here, so dest must already
                ' hold a Permission object; only the fax and PC print flags are transferred.
                With .Permission
                    .FaxPrint = source.Permission.FaxPrint
                    .PcPrint = source.Permission.PcPrint
                End With
            End With
            Return dest
        End Function
        ''' <summary>
        ''' Convert Class CWeeklyTimerSettingCollection
        ''' </summary>
        ''' <param name="sourceList">source</param>
        ''' <returns>converted Value</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function ConvertList(ByVal sourceList As v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            ' Entries are appended in source index order, so position i of the result matches
            ' position i of the source; for example, three source settings give a three-entry
            ' collection, and zero give an empty one.
            Dim _list As New v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim _WeeklyTimerSetting As v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting

            For i As Integer = 0 To sourceList.Count - 1

                ' A new v3 setting is built for every source entry so no object is shared between
                ' items; its OnTime and OffTime are written in place, which requires the newly
                ' constructed setting to already expose both objects.
                _WeeklyTimerSetting = New v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
                With _WeeklyTimerSetting
                    .IsEnable = sourceList.Item(i).IsEnable
                    .Week = sourceList.Item(i).Week
                    With .OnTime
                        .Enable = sourceList.Item(i).OnTime.Enable
                        ' GmtDirection, Hour and Minute are copied verbatim with no time-zone
                        ' adjustment or range check, so whatever values the source holds reach the
                        ' v3 object unchanged.
                        .GmtDirection = sourceList.Item(i).OnTime.GmtDirection
                        .Hour = sourceList.Item(i).OnTime.Hour
                        .Minute = sourceList.Item(i).OnTime.Minute
                    End With

                    With .OffTime
                        .Enable = sourceList.Item(i).OffTime.Enable
                        .GmtDirection = sourceList.Item(i).OffTime.GmtDirection
                        .Hour = sourceList.Item(i).OffTime.Hour
                        .Minute = sourceList.Item(i).OffTime.Minute
                    End With
                End With

                _list.Add(_WeeklyTimerSetting)
            Next

            Return _list

        End Function
        ''' <summary>
        ''' Convert Class CLunchTime
        ''' </summary>
        ''' <param name="source">source</param>
        ''' <param name="dest">destination</param>
        ''' <returns>converted Value</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function ConvertLunchTime(ByVal source As v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime, _
             ByRef dest As v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CLunchTime) _
             As v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CLunchTime

            ' Same create-if-Nothing rule as ConvertItem, so the caller's LunchTime reference is
            ' replaced only when it was empty.
            If dest Is Nothing Then
                dest = New v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CLunchTime
            End If

            ' The lunch break uses the same on/off time layout as the weekly entries and is copied
            ' field by field in the same way, with OnTime and OffTime written in place on dest.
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
        ''' Convert Class COverTime
        ''' </summary>
        ''' <param name="source">source</param>
        ''' <param name="dest">destination</param>
        ''' <returns>converted Value</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function ConvertOverTime(ByVal source As v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime, _
             ByRef dest As v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.COverTime) _
             As v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.COverTime

            ' Same create-if-Nothing rule; an existing OverTime object on the caller's side is
            ' overwritten field by field.
            If dest Is Nothing Then
                dest = New v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.COverTime
            End If

            With dest
                ' The overtime password and the flag that turns it on are copied as two
                ' independent values, so a stored password survives even when IsPasswordEnable is
                ' false.
                .IsEnable = source.IsEnable
                .Password = source.Password
                .IsPasswordEnable = source.IsPasswordEnable
            End With
            Return dest
        End Function

#End Region

    End Class

End Namespace
