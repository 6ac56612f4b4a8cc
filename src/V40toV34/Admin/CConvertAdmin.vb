' Converts V40 administrator settings to V34 for two areas: the weekly timer and IP filtering.
' Each ConvertItem takes an optional ByRef destination, creates it when it is Nothing and
' otherwise writes into the given object, then returns it. Helper functions in the same class
' convert the nested lists and sub-settings and are called from ConvertItem.
Namespace V40toV34.Admin

#Region "CWeeklyTimer"
    Public Class CWeeklyTimer
        ''' <summary>
        ''' Copies the enable flag, the weekly schedule list, the lunch and overtime settings and
        ''' the permissions. The schedule list is always replaced by a new collection. LunchTime and
        ''' OverTime are passed the current objects of dest, so those objects are reused when
        ''' present and created when Nothing.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer, _
                                        ByRef dest As DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer) As DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer
            If dest Is Nothing Then dest = New DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer

            With dest
                .IsEnable = source.IsEnable

                ' Both branches leave a new collection on dest, and an empty source list yields an
                ' empty one, so earlier entries are never kept.
                If source.WeeklyTimerSettingList.Count <> 0 Then

                    .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)

                Else

                    .WeeklyTimerSettingList = New DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

                End If

                ' Assigning the return value back keeps the property pointing at the object
                ' ConvertLunchTime filled, including one it had to create.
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
        ''' Builds one new V34 setting per source entry and keeps index order. The OnTime and
        ''' OffTime values go into the sub-objects each new setting already holds.
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As _
                                DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim idx As Integer = 0

            Dim dest As New DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            For idx = 0 To source.Count - 1

                Dim tmp As New DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
                With tmp
                    .IsEnable = source(idx).IsEnable
                    .Week = source(idx).Week

                    With .OnTime
                        .Enable = source(idx).OnTime.Enable
                        .GmtDirection = source(idx).OnTime.GmtDirection
                        .Hour = source(idx).OnTime.Hour
                        .Minute = source(idx).OnTime.Minute
                    End With

                    With .OffTime
                        .Enable = source(idx).OffTime.Enable
                        .GmtDirection = source(idx).OffTime.GmtDirection
                        .Hour = source(idx).OffTime.Hour
                        .Minute = source(idx).OffTime.Minute
                    End With
                End With

                dest.Add(tmp)

            Next

            Return dest
        End Function

        Public Shared Function ConvertLunchTime(ByVal source As DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime, _
                                        ByRef dest As DataObjectV34.Device.AdminSetting.Permanent.Parameter.CLunchTime) As DataObjectV34.Device.AdminSetting.Permanent.Parameter.CLunchTime
            ' Reuses the caller's object when given, so only the fields below are overwritten on
            ' it.
            If dest Is Nothing Then dest = New DataObjectV34.Device.AdminSetting.Permanent.Parameter.CLunchTime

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

        Public Shared Function ConvertOverTime(ByVal source As DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime, _
                                        ByRef dest As DataObjectV34.Device.AdminSetting.Permanent.Parameter.COverTime) As DataObjectV34.Device.AdminSetting.Permanent.Parameter.COverTime
            If dest Is Nothing Then dest = New DataObjectV34.Device.AdminSetting.Permanent.Parameter.COverTime

            With dest
                .IsEnable = source.IsEnable
                .Password = source.Password
                .IsPasswordEnable = source.IsPasswordEnable
            End With

            Return dest
        End Function
    End Class
#End Region

#Region "CIPFiltering"
    Public Class CIPFiltering
        ''' <summary>
        ''' Copies the admission and rejection enable flags and appends converted address ranges to
        ''' the lists dest already holds. The lists are not cleared first, so an existing dest
        ''' holding two admission ranges, given a source with three, holds five afterwards.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DataObjectV40.Device.AdminSetting.Network.CIPFiltering, ByRef dest As DataObjectV34.Device.AdminSetting.Network.CIPFiltering) As DataObjectV34.Device.AdminSetting.Network.CIPFiltering
            Dim idx As Integer = 0

            If dest Is Nothing Then dest = New DataObjectV34.Device.AdminSetting.Network.CIPFiltering

            With dest
                With .Admission
                    .IsEnable = source.Admission.IsEnable

                    For idx = 0 To source.Admission.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList(idx)))
                    Next
                End With

                With .Rejection
                    .IsEnable = source.Rejection.IsEnable

                    For idx = 0 To source.Rejection.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList(idx)))
                    Next
                End With
            End With

            Return dest
        End Function

        ''' <summary>
        ''' Converts a single address range, not a list. Index is copied from the source rather than
        ''' renumbered, so gaps or repeats in source indices carry over.
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As DataObjectV40.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As DataObjectV34.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            Dim dest As New DataObjectV34.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            With dest
                .Index = source.Index
                .StartAddress = source.StartAddress
                .EndAddress = source.EndAddress
            End With

            Return dest
        End Function
    End Class
#End Region

End Namespace
