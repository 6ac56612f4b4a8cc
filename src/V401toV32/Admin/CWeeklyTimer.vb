' Converts the weekly on/off timer admin setting from the V401 data objects into the V32 ones.
' ConvertItem is the entry point. It copies the top-level flag and the permissions, builds the
' timer list through ConvertList, and fills the lunch and overtime blocks through ConvertLunchTime
' and ConvertOverTime. The item converters take the destination ByRef and create it only when it
' is Nothing. A caller may therefore pass an existing V32 object to be updated in place, or
' Nothing to get a fresh one. No state is kept between calls, and every method is shared.
Imports DRADEVIO.bt.psa.v3.DataObjectV32
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common
Namespace V401toV32.Admin
Public Class CWeeklyTimer
#Region "Methods"

    ''' <summary>
    ''' Returns the same object left in dest, and when dest was Nothing the caller's variable now
    ''' points at the new instance too. Fields of an existing dest that are not assigned here keep
    ''' their prior values.
    ''' </summary>
    Public Overloads Shared Function ConvertItem(ByVal source As  DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer, ByRef dest As  DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.CWeeklyTimer) As  DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.CWeeklyTimer
        If dest Is Nothing Then
            dest = New  DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.CWeeklyTimer
        End If 
        With dest
            .IsEnable = source.IsEnable
            ' Both branches install a new collection, so the old list on dest is discarded; an
            ' empty source list gives an empty V32 list rather than Nothing.
            If source.WeeklyTimerSettingList.Count = 0 Then
                .WeeklyTimerSettingList = New  DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Else
                .WeeklyTimerSettingList = CWeeklyTimer.ConvertList(source.WeeklyTimerSettingList)
            End If 
            ' Passing the current nested object lets the helper update it in place, or create one
            ' when dest had none; the result is assigned back so the property ends up set either
            ' way.
            .LunchTime = CWeeklyTimer.ConvertLunchTime(source.LunchTime, .LunchTime)
            .OverTime = CWeeklyTimer.ConvertOverTime(source.OverTime, .OverTime)
            ' Permission is written through, not replaced, so dest must already hold a Permission
            ' object; only the two print flags are carried over.
            With .Permission
                .FaxPrint = source.Permission.FaxPrint
                .PcPrint = source.Permission.PcPrint
            End With
        End With

        Return dest
    End Function 
    ''' <summary>
    ''' Builds a new V32 list with one new setting per source entry, in source order; for example
    ''' three V401 settings yield three V32 settings at indexes 0 to 2, and no setting object is
    ''' shared with the source.
    ''' </summary>
    Public Shared Function ConvertList(ByVal sourceList As  DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As  DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
        Dim I As Integer = 0
        Dim dest As New  DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
        Dim sharesetting As  DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
        For I = 0 To sourceList.Count - 1 
            sharesetting = New  DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
            With sharesetting
                .IsEnable = sourceList.Item(I).IsEnable
                .Week = sourceList.Item(I).Week
                ' OnTime and OffTime are filled in place, relying on the freshly created setting
                ' to already hold both time objects.
                With .OnTime
                    .Enable = sourceList.Item(I).OnTime.Enable
                    .GmtDirection = sourceList.Item(I).OnTime.GmtDirection
                    .Hour = sourceList.Item(I).OnTime.Hour
                    .Minute = sourceList.Item(I).OnTime.Minute
                End With
                With .OffTime
                    .Enable = sourceList.Item(I).OffTime.Enable
                    .GmtDirection = sourceList.Item(I).OffTime.GmtDirection
                    .Hour = sourceList.Item(I).OffTime.Hour
                    .Minute = sourceList.Item(I).OffTime.Minute
                End With
            End With
            dest.Add(sharesetting)
        Next 
        Return dest
    End Function 
    ''' <summary>
    ''' Same update-or-create pattern as ConvertItem, copying the enable flag and both time points
    ''' field by field; ConvertOverTime below does the same for the password fields.
    ''' </summary>
    Public Overloads Shared Function ConvertLunchTime(ByVal source As  DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime, ByRef dest As  DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CLunchTime) As  DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CLunchTime
        If dest Is Nothing Then
            dest = New  DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CLunchTime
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
    Public Overloads Shared Function ConvertOverTime(ByVal source As  DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime, ByRef dest As  DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.COverTime) As  DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.COverTime
        If dest Is Nothing Then
            dest = New  DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.COverTime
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
