' Copies weekly timer admin settings from the V322 data objects into the V31 ones. ConvertItem is
' the entry point. It fills the caller's V31 object, or a new one, builds a fresh schedule
' collection through ConvertList, and hands its lunch and overtime objects to ConvertLunchTime and
' ConvertOverTime. Those two update the object they are given, or create one when it is Nothing.
' Every field is copied one to one with no value mapping.
Imports V322Permanent = DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent
Imports V31Permanent = DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Permanent
Imports V322Parameter = DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter
Imports V31Parameter = DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter
Imports V322Common = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common
Imports V31Common = DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV31.Common

Namespace V322toV31.Admin
Public Class CWeeklyTimer

    ''' <summary>
    ''' dest is ByRef, so when the caller passes Nothing, the newly created object is written back
    ''' into the caller's variable and also returned.
    ''' </summary>
    Public Shared Function ConvertItem(ByVal source As V322Permanent.CWeeklyTimer, ByRef dest As V31Permanent.CWeeklyTimer) As V31Permanent.CWeeklyTimer
        If dest Is Nothing Then
            dest = New V31Permanent.CWeeklyTimer
        End If
        With dest
            .IsEnable=source.IsEnable
            ' Both branches give dest a new collection, and ConvertList would also return an empty
            ' one for zero items. Any schedule list dest held before is replaced, not merged.
            If source.WeeklyTimerSettingList.Count = 0 Then
                .WeeklyTimerSettingList = New V31Parameter.CWeeklyTimerSettingCollection
            Else
                .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
            End If
            ' The current LunchTime is passed in as the target, so an existing object is updated
            ' in place. A new one is created only when it is Nothing.
            .LunchTime=ConvertLunchTime(source.LunchTime,.LunchTime)
            .OverTime=ConvertOverTime(source.OverTime,.OverTime)
            ' Permission is not created here, so dest must already hold one or this With block
            ' throws.
            With .Permission
                .FaxPrint = source.Permission.FaxPrint
                .PcPrint = source.Permission.PcPrint
            End With 
        End With
        Return dest
    End Function

    ''' <summary>
    ''' Builds a new V31 collection with one new item per source item, in the same order. For
    ''' example, a three-entry source gives three entries, and index n maps to index n. OnTime and
    ''' OffTime are filled in place, so the V31 item must create them itself.
    ''' </summary>
    Public Shared Function ConvertList(ByVal sourceList as V322Parameter.CWeeklyTimerSettingCollection) as V31Parameter.CWeeklyTimerSettingCollection
        Dim WeekTimeSettingList as new V31Parameter.CWeeklyTimerSettingCollection
        Dim item as V31Parameter.CWeeklyTimerSetting
        dim n as integer = 0
        for n = 0 to sourceList.Count-1
            item = new V31Parameter.CWeeklyTimerSetting
            With item
                .IsEnable = sourceList(n).IsEnable
                .Week = sourceList(n).Week
                With .OnTime
                    .Enable= sourceList(n).OnTime.Enable
                    .GmtDirection = sourceList(n).OnTime.GmtDirection
                    .Hour= sourceList(n).OnTime.Hour
                    .Minute = sourceList(n).OnTime.Minute
                End With
                With .OffTime
                    .Enable= sourceList(n).OffTime.Enable
                    .GmtDirection = sourceList(n).OffTime.GmtDirection
                    .Hour= sourceList(n).OffTime.Hour
                    .Minute = sourceList(n).OffTime.Minute
                End With
            End With
            WeekTimeSettingList.Add(item)
        Next
        Return WeekTimeSettingList
    End Function

    Public Shared Function ConvertLunchTime(ByVal source As V322Parameter.CLunchTime, ByRef dest As V31Parameter.CLunchTime) As V31Parameter.CLunchTime
        If dest Is Nothing Then
            dest = New V31Parameter.CLunchTime
        End If
        With dest
            .IsEnable=source.IsEnable
            With .OnTime
                .Enable= source.OnTime.Enable
                .GmtDirection = source.OnTime.GmtDirection
                .Hour= source.OnTime.Hour
                .Minute = source.OnTime.Minute
            End With
            With .OffTime
                .Enable= source.OffTime.Enable
                .GmtDirection = source.OffTime.GmtDirection
                .Hour= source.OffTime.Hour
                .Minute = source.OffTime.Minute
            End With
        End With
        Return dest
    End Function 

    ''' <summary>
    ''' The password and its enable flag are copied as they are, with no checks.
    ''' </summary>
    public shared Function ConvertOverTime( ByVal source As V322Parameter.COverTime ,  ByRef dest As V31Parameter.COverTime )  As V31Parameter.COverTime 
        If dest Is Nothing Then
             dest = New V31Parameter.COverTime
        End If
        With dest
             .IsEnable=source.IsEnable
             .Password=source.Password
             .IsPasswordEnable=source.IsPasswordEnable
        End With
        Return dest
   End Function
End Class
End Namespace
