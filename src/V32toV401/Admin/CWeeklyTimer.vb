' Copies a version 3.2 weekly timer setting into its version 4.01 counterpart, field by field.
' ConvertItem is the entry point. It sets the enable flag and rebuilds the per-day setting list
' through ConvertList. It then hands the destination's own lunch and overtime objects to
' ConvertLunchTime and ConvertOverTime, so those objects are filled in place. Each ByRef
' destination that arrives as Nothing is created on the spot, and the new object also reaches the
' caller's variable. The source side is only read and never changed.
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V32toV401.Admin
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter

Namespace V32toV401.Admin
    'Class: CWeeklyTimer
    'Function:
    '1. Contain some convert function for CWeeklyTimer
    Public Class CWeeklyTimer

#Region "/// <summary>ConvertItem Private/// </summary>"
        Public Shared Function ConvertItem(ByVal source As DataObjectV32.Device.AdminSetting.Permanent.CWeeklyTimer, _
                                           ByRef dest As DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer) _
                               As DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer

            ' Because dest is ByRef, a caller passing a Nothing variable gets this new object both
            ' in that variable and as the return value.
            If dest Is Nothing Then dest = New DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer

            With dest
                .IsEnable = source.IsEnable
                ' An empty source list yields a fresh empty collection without calling
                ' ConvertList; ConvertList would give the same empty result, since its loop would
                ' run from 0 to -1.
                If (0 = CType(source.WeeklyTimerSettingList, ICollection).Count) Then
                    .WeeklyTimerSettingList = New DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection()
                Else
                    .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
                End If

                ' The destination's current LunchTime and OverTime are passed in, so an existing
                ' object is overwritten in place and only a missing one is replaced by a new
                ' instance.
                .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)
                .OverTime = ConvertOverTime(source.OverTime, .OverTime)

                ' Permission is written through rather than created here, so the 4.01 object must
                ' already hold a Permission instance when it reaches this point.
                .Permission.FaxPrint = source.Permission.FaxPrint
                .Permission.PcPrint = source.Permission.PcPrint
            End With

            Return dest
        End Function
#End Region

#Region "/// <summary>ConvertItem Private/// </summary>"
        'TimerList
        Public Shared Function ConvertList(ByVal objV20WeeklyTimerSettingCollection As DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) _
                               As DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            ' A new collection is built on every call; unlike the single-object converters below,
            ' no existing destination is reused.
            Dim i As Integer = 0

            Dim objDest As New DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            ' Index i walks the source in order, so a source holding three settings at 0, 1 and 2
            ' yields three new settings added in that same order.
            For i = 0 To CType(objV20WeeklyTimerSettingCollection, ICollection).Count - 1
                ' One new setting is made per entry; the With blocks below write into its OnTime
                ' and OffTime members, so the constructor must already provide them.
                Dim objV23WeeklyTimerSetting As New DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting

                With objV23WeeklyTimerSetting
                    .IsEnable = objV20WeeklyTimerSettingCollection(i).IsEnable
                    .Week = objV20WeeklyTimerSettingCollection(i).Week

                    '--->>>OnTime
                    With .OnTime
                        .Enable = objV20WeeklyTimerSettingCollection(i).OnTime.Enable
                        ' GmtDirection, Hour and Minute are copied unchanged; no range check or
                        ' time zone adjustment happens here.
                        .GmtDirection = objV20WeeklyTimerSettingCollection(i).OnTime.GmtDirection

                        .Hour = objV20WeeklyTimerSettingCollection(i).OnTime.Hour
                        .Minute = objV20WeeklyTimerSettingCollection(i).OnTime.Minute
                    End With
                    '---<<<OnTime

                    '---->>>OffTime
                    With .OffTime
                        .Enable = objV20WeeklyTimerSettingCollection(i).OffTime.Enable
                        .GmtDirection = objV20WeeklyTimerSettingCollection(i).OffTime.GmtDirection

                        .Hour = objV20WeeklyTimerSettingCollection(i).OffTime.Hour
                        .Minute = objV20WeeklyTimerSettingCollection(i).OffTime.Minute
                    End With
                    '---<<<OffTime
                End With

                objDest.Add(objV23WeeklyTimerSetting)
            Next

            Return objDest
        End Function

        'LunchTime
        Public Shared Function ConvertLunchTime( _
                    ByVal objV20LunchTime As DataObjectV32.Device.AdminSetting.Permanent.Parameter.CLunchTime, _
                    ByRef objV23LunchTime As DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime) _
                                         As DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime

            ' As in ConvertItem, a Nothing destination is replaced by a new object that also
            ' reaches the caller through ByRef; otherwise the existing object's fields are
            ' overwritten.
            If (objV23LunchTime Is Nothing) Then
                objV23LunchTime = New DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime
            End If

            With objV23LunchTime
                .IsEnable = objV20LunchTime.IsEnable

                '---->OnTime
                With .OnTime
                    .Enable = objV20LunchTime.OnTime.Enable
                    .GmtDirection = objV20LunchTime.OnTime.GmtDirection

                    .Hour = objV20LunchTime.OnTime.Hour
                    .Minute = objV20LunchTime.OnTime.Minute
                End With
                '---<OnTime

                '---->OffTime
                With .OffTime
                    .Enable = objV20LunchTime.OffTime.Enable
                    .GmtDirection = objV20LunchTime.OffTime.GmtDirection

                    .Hour = objV20LunchTime.OffTime.Hour
                    .Minute = objV20LunchTime.OffTime.Minute
                End With
                '---<OffTime
            End With

            Return objV23LunchTime
        End Function

        'OverTime
        Public Shared Function ConvertOverTime( _
                        ByVal objV20OverTime As DataObjectV32.Device.AdminSetting.Permanent.Parameter.COverTime, _
                        ByRef objV23OverTime As DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime) _
                        As DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime
            ' Same in-place pattern as ConvertLunchTime, but only three flat fields are copied.
            If (objV23OverTime Is Nothing) Then
                objV23OverTime = New DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime
            End If

            With objV23OverTime
                .IsEnable = objV20OverTime.IsEnable
                ' The password is carried over exactly as stored in the source, together with the
                ' flag saying whether it is in use.
                .Password = objV20OverTime.Password
                .IsPasswordEnable = objV20OverTime.IsPasswordEnable
            End With

            Return objV23OverTime
        End Function
#End Region

    End Class 'CWeeklyTimer
End Namespace 'DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V32toV401.Admin
