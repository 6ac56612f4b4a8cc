' Converts weekly timer admin settings from the V401 data objects into their V34 counterparts.
' ConvertItem is the entry point. It copies the enable flag and the print permissions itself and
' hands the per-day setting list, the lunch break and the overtime block to ConvertList,
' ConvertLunchTime and ConvertOverTime. ConvertItem, ConvertLunchTime and ConvertOverTime share
' one pattern: a ByRef destination is created when it is Nothing, filled field by field in place,
' and also returned. Callers may therefore either reuse an existing V34 object or pass Nothing and
' take the result. ConvertList instead always builds a new collection.
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent
Imports DataObjectV401 = DRADEVIO.bt.psa.v4.DataObjectV401
Imports DataObjectV34 = DRADEVIO.bt.psa.v4.DataObjectV34
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common

Imports DataObjectV34ParaTime = DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CCommonTimeAccessValue


Namespace V401toV34.Admin
    Public Class CWeeklyTimer

#Region "CWeeklyTimer"

        ''' <summary>
        ''' Requires a non-Nothing source whose WeeklyTimerSettingList, LunchTime, OverTime and
        ''' Permission are all set, since each is dereferenced without a check. After the call, the
        ''' returned object is the same instance as dest.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer, _
                                            ByRef dest As DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer) _
                                            As DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer
            Dim returnValue As DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer
            ' Creating the object here and assigning it through ByRef means a caller that passed a
            ' Nothing variable also ends up holding the new object.
            If dest Is Nothing Then dest = New DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer

            With dest

                .IsEnable = source.IsEnable
                ' An empty source list gets a fresh empty V34 collection, and a non-empty one is
                ' replaced by the new collection from ConvertList. In both cases any entries dest
                ' already held are discarded.
                If source.WeeklyTimerSettingList.Count = 0 Then
                    .WeeklyTimerSettingList = New CWeeklyTimerSettingCollection()
                Else
                    .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)

                End If

                ' Passing the property ByRef makes Visual Basic copy the current LunchTime in and
                ' the result back out. An existing V34 LunchTime is therefore filled in place and
                ' a missing one is created, and the assignment then stores that same object.
                ' OverTime below follows the same rule.
                .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)

                .OverTime = ConvertOverTime(source.OverTime, .OverTime)

                ' Permission is not replaced: its two print flags are written into the object that
                ' dest already holds.
                With .Permission
                    .FaxPrint = source.Permission.FaxPrint
                    .PcPrint = source.Permission.PcPrint
                End With

            End With

            returnValue = dest
            Return returnValue


        End Function

        ''' <summary>
        ''' Builds a new V34 collection with one new setting per source entry, in the same order.
        ''' For example, three source entries at indexes 0 to 2 give three V34 settings at the same
        ''' positions. Each entry's Week, its enable flag and both on and off times (enable, GMT
        ''' direction, hour, minute) are copied unchanged.
        ''' </summary>
        Public Shared Function ConvertList(ByVal sourceList As DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            Dim i As Integer
            Dim returnValue As CWeeklyTimerSettingCollection
            Dim destv34 As CWeeklyTimerSetting
            Dim destCollection As New CWeeklyTimerSettingCollection

            For i = 0 To sourceList.Count - 1
                destv34 = New CWeeklyTimerSetting

                With destv34
                    .IsEnable = sourceList(i).IsEnable
                    .Week = sourceList(i).Week

                    ' The new setting's own OnTime and OffTime objects are filled in place rather
                    ' than assigned, so they must exist once the setting is constructed.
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
                destCollection.Add(destv34)

            Next
            returnValue = destCollection

            Return returnValue
        End Function

        Public Shared Function ConvertLunchTime(ByVal source As DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime, _
                                           ByRef dest As DataObjectV34.Device.AdminSetting.Permanent.Parameter.CLunchTime) _
                                           As DataObjectV34.Device.AdminSetting.Permanent.Parameter.CLunchTime
            Dim returnValue As DataObjectV34.Device.AdminSetting.Permanent.Parameter.CLunchTime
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
            returnValue = dest
            Return returnValue
        End Function

        ''' <summary>
        ''' Copies the overtime enable flag, the password and the password-enable flag unchanged
        ''' into dest, creating dest first when it is Nothing.
        ''' </summary>
        Public Shared Function ConvertOverTime(ByVal source As DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime, _
                                               ByRef dest As DataObjectV34.Device.AdminSetting.Permanent.Parameter.COverTime) _
                                               As DataObjectV34.Device.AdminSetting.Permanent.Parameter.COverTime

            Dim returnValue As DataObjectV34.Device.AdminSetting.Permanent.Parameter.COverTime
            If dest Is Nothing Then dest = New DataObjectV34.Device.AdminSetting.Permanent.Parameter.COverTime

            With dest
                .IsEnable = source.IsEnable
                .Password = source.Password
                .IsPasswordEnable = source.IsPasswordEnable
            End With
            returnValue = dest
            Return returnValue
        End Function

#End Region


    End Class


End Namespace
