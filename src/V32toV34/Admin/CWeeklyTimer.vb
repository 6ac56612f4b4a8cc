' Converts V32 weekly timer settings into the V34 model. ConvertItem fills the destination itself
' and hands the per-day list to ConvertList, the lunch period to ConvertLunchTime and the overtime
' settings to ConvertOverTime. Each helper returns the V34 object, which is assigned back onto the
' destination. ConvertLunchTime and ConvertOverTime reuse an existing destination object when one
' is present and create one only when it is Nothing.
Imports DRADEVIO.bt.psa.v4.DataObjectV34
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common
Namespace V32toV34.Admin

    Public Class CWeeklyTimer
        '(AdminSetting/Permanent/CWeeklyTimer)
        ''' <summary>
        ''' CWeeklyTimerに変換する
        ''' </summary>
        ''' <param name="source">変換するデータの入ったインスタンス</param>
        ''' <param name="dest">初期化されたインスタンス</param>
        ''' <returns>変換されたインスタンス</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.CWeeklyTimer, _
                                            ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer) _
                                            As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer

            ' A caller may pass Nothing. Because dest is ByRef, the new instance is visible to the
            ' caller.
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer
            End If

            With dest
                .IsEnable = source.IsEnable
                ' Both branches replace dest's existing list, so earlier entries on a reused dest
                ' are discarded. An empty source gives an empty collection, which is the same
                ' result ConvertList would produce.
                If source.WeeklyTimerSettingList.Count = 0 Then
                    .WeeklyTimerSettingList = New CWeeklyTimerSettingCollection
                Else
                    .WeeklyTimerSettingList = CWeeklyTimer.ConvertList(source.WeeklyTimerSettingList)
                End If
                ' dest.LunchTime is passed as the target and the return value is assigned back.
                ' The property therefore ends up holding the converted object, whether the helper
                ' reused the old one or created a new one.
                dest.LunchTime = CWeeklyTimer.ConvertLunchTime(source.LunchTime, dest.LunchTime)
                dest.OverTime = CWeeklyTimer.ConvertOverTime(source.OverTime, dest.OverTime)
                ' Permission is updated in place, not created, so it must already exist on dest.
                With .Permission
                    .FaxPrint = source.Permission.FaxPrint
                    .PcPrint = source.Permission.PcPrint
                End With
            End With

            ConvertItem = dest
        End Function

        ''' <summary>
        ''' CWeeklyTimerSettingCollectionに変換する
        ''' </summary>
        ''' <param name="objV20WeeklyTimerSettingCollection">変換するデータの入ったインスタンス</param>
        ''' <returns>変換されたインスタンス</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList(ByVal objV20WeeklyTimerSettingCollection As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) _
                                            As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            Dim intIndex As Integer = 0
            ' Each call builds a new collection, so the source entries are never shared with the
            ' result.
            Dim objV23WeeklyTimerSettingCollection As New CWeeklyTimerSettingCollection

            For intIndex = 0 To objV20WeeklyTimerSettingCollection.Count - 1
                ' One new V34 setting per source entry, in source order. Week, hour and minute are
                ' copied without any range checks.
                Dim V23Setting As New CWeeklyTimerSetting
                With V23Setting
                    .IsEnable = objV20WeeklyTimerSettingCollection(intIndex).IsEnable
                    .Week = objV20WeeklyTimerSettingCollection(intIndex).Week
                    ' Writing through OnTime and OffTime relies on a new CWeeklyTimerSetting
                    ' already holding those objects.
                    With .OnTime
                        .Enable = objV20WeeklyTimerSettingCollection(intIndex).OnTime.Enable
                        .GmtDirection = objV20WeeklyTimerSettingCollection(intIndex).OnTime.GmtDirection
                        .Hour = objV20WeeklyTimerSettingCollection(intIndex).OnTime.Hour
                        .Minute = objV20WeeklyTimerSettingCollection(intIndex).OnTime.Minute
                    End With
                    With .OffTime
                        .Enable = objV20WeeklyTimerSettingCollection(intIndex).OffTime.Enable
                        .GmtDirection = objV20WeeklyTimerSettingCollection(intIndex).OffTime.GmtDirection
                        .Hour = objV20WeeklyTimerSettingCollection(intIndex).OffTime.Hour
                        .Minute = objV20WeeklyTimerSettingCollection(intIndex).OffTime.Minute
                    End With
                End With

                objV23WeeklyTimerSettingCollection.Add(V23Setting)
            Next

            ConvertList = objV23WeeklyTimerSettingCollection
        End Function

        ''' <summary>
        ''' CLunchTimeに変換する
        ''' </summary>
        ''' <param name="objV20LunchTime">変換するデータの入ったインスタンス</param>
        ''' <param name="objV23LunchTime">初期化されたインスタンス</param>
        ''' <returns>変換されたインスタンス</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertLunchTime(ByVal objV20LunchTime As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CLunchTime, _
                                                ByRef objV23LunchTime As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CLunchTime) _
                                                As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CLunchTime
            ' An existing lunch-time object is reused and its fields are overwritten. Its OnTime
            ' and OffTime objects must already exist because they are not created here.
            If objV23LunchTime Is Nothing Then
                objV23LunchTime = New CLunchTime
            End If

            With objV23LunchTime
                .IsEnable = objV20LunchTime.IsEnable
                With .OnTime
                    .Enable = objV20LunchTime.OnTime.Enable
                    .GmtDirection = objV20LunchTime.OnTime.GmtDirection
                    .Hour = objV20LunchTime.OnTime.Hour
                    .Minute = objV20LunchTime.OnTime.Minute
                End With
                With .OffTime
                    .Enable = objV20LunchTime.OffTime.Enable
                    .GmtDirection = objV20LunchTime.OffTime.GmtDirection
                    .Hour = objV20LunchTime.OffTime.Hour
                    .Minute = objV20LunchTime.OffTime.Minute
                End With
            End With

            ConvertLunchTime = objV23LunchTime
        End Function

        ''' <summary>
        ''' COverTimeに変換する
        ''' </summary>
        ''' <param name="objV20OverTime">変換するデータの入ったインスタンス</param>
        ''' <param name="objV23OverTime">初期化されたインスタンス</param>
        ''' <returns>変換されたインスタンス</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertOverTime(ByVal objV20OverTime As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.COverTime, _
                                                ByRef objV23OverTime As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.COverTime) _
                                                As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.COverTime
            ' Creates an overtime object only when none was passed. Otherwise the existing object
            ' keeps its identity and gets the enable flag, password and password-enable flag
            ' copied from the source.
            If objV23OverTime Is Nothing Then
                objV23OverTime = New COverTime
            End If
            With objV23OverTime
                .IsEnable = objV20OverTime.IsEnable
                .Password = objV20OverTime.Password
                .IsPasswordEnable = objV20OverTime.IsPasswordEnable
            End With
            ConvertOverTime = objV23OverTime
        End Function
    End Class

End Namespace
