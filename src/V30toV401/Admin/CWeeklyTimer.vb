Imports DRADEVIO.bt.psa.v4

Namespace V30toV401.Admin
''' <summary>
''' Converts the V30 weekly power timer, lunch time, over time and print permission settings to
''' V401.
''' </summary>
Public Class CWeeklyTimer
    '--------------------------------------------------------------------------------------------------------
    'ConvertItem
    'Parameter
    ' source : 移行元
    ' dest : 移行先
    '--------------------------------------------------------------------------------------------------------

    Public Overloads Shared Function ConvertItem(ByVal source As v3.DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer, _
         ByRef dest As v4.DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer) As v4.DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer

        ' When dest is Nothing, a new object is created. Because dest is ByRef, it is handed back
        ' to the caller as well as returned.
        If dest Is Nothing Then
            dest = New v4.DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer
        End If

        '共通部分のコンバート
        With dest
            ' The source and its LunchTime, OverTime, Permission and WeeklyTimerSettingList are
            ' read without a Nothing check, so each must be set. The four parts below do not
            ' depend on one another, so their order does not change the result.
            .IsEnable = source.IsEnable
            'WeeklyTimerSettingCollction
            If source.WeeklyTimerSettingList.Count = 0 Then
                ' An empty source list still gets a fresh, empty collection. In both branches,
                ' whatever list dest held before is replaced rather than merged. ConvertList would
                ' also return an empty collection for a count of zero, so both branches give the
                ' same result here.
                .WeeklyTimerSettingList = New v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Else
                ' ConvertList always builds new setting objects, so dest shares no entries with
                ' the source list.
                .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
            End If

            'LunchTime
            .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)

            'OverTime
            .OverTime = ConvertOverTime(source.OverTime, .OverTime)

            'Permission
            With .Permission
                ' Permission values are written into dest's existing Permission object, which is
                ' not created here.
                .FaxPrint = source.Permission.FaxPrint
                .PcPrint = source.Permission.PcPrint
            End With
        End With

        ' The return value and the caller's ByRef variable point to the same object, so a caller
        ' may use either one.
        ConvertItem = dest
    End Function

    '--------------------------------------------------------------------------------------------------------
    'ConvertList
    '  WeeklyTimerSettingのListクラスのコンバート
    'Parameter
    '  objV20WeeklyTimerSettingCollection : 変換元情報
    '　Return：WeeklyTimerSettingのList
    '--------------------------------------------------------------------------------------------------------
    Public Overloads Shared Function ConvertList(ByVal objV20WeeklyTimerSettingCollection As v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) _
                        As v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
        ' The index is zero-based. For a source with 7 entries, i runs from 0 to 6 and 7 new
        ' settings are appended.
        Dim i As Integer = 0
        Dim objV23WeeklyTimerSettingCollection As New v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
        Dim objV23WeeklyTimerSetting As v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting

        '領域生成
        For i = 0 To objV20WeeklyTimerSettingCollection.Count - 1
            ' A new setting is made for each entry. The writes below go into its OnTime and
            ' OffTime objects without creating them, so they must already exist once the setting
            ' is constructed.
            objV23WeeklyTimerSetting = New v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting

            With objV23WeeklyTimerSetting
                ' Item(i) is looked up again for every field. The source collection must therefore
                ' not change while the loop runs.
                .IsEnable = objV20WeeklyTimerSettingCollection.Item(i).IsEnable
                .Week = objV20WeeklyTimerSettingCollection.Item(i).Week

                ' Each time point is copied field by field: enable flag, GMT direction, hour and
                ' minute. No range check or conversion is done, so a V30 value passes through
                ' unchanged even if it is out of range.
                With .OnTime
                    .Enable = objV20WeeklyTimerSettingCollection.Item(i).OnTime.Enable
                    .GmtDirection = objV20WeeklyTimerSettingCollection.Item(i).OnTime.GmtDirection
                    .Hour = objV20WeeklyTimerSettingCollection.Item(i).OnTime.Hour
                    .Minute = objV20WeeklyTimerSettingCollection.Item(i).OnTime.Minute
                End With
                ' OffTime is copied in the same four steps as OnTime.
                With .OffTime
                    .Enable = objV20WeeklyTimerSettingCollection.Item(i).OffTime.Enable
                    .GmtDirection = objV20WeeklyTimerSettingCollection.Item(i).OffTime.GmtDirection
                    .Hour = objV20WeeklyTimerSettingCollection.Item(i).OffTime.Hour
                    .Minute = objV20WeeklyTimerSettingCollection.Item(i).OffTime.Minute
                End With
            End With

            ' Settings are appended by index, so the new list keeps the source order and the same
            ' count.
            objV23WeeklyTimerSettingCollection.Add(objV23WeeklyTimerSetting)
        Next

        ' The collection is always new, so a caller can assign it directly without affecting the
        ' source.
        ConvertList = objV23WeeklyTimerSettingCollection
    End Function

    '--------------------------------------------------------------------------------------------------------
    'ConvertLunchTime
    '  LunchTimer設定クラスのコンバート
    'Parameter
    '  objV20LunchTime : 変換元情報
    '　Return：V401のLunchTime
    '--------------------------------------------------------------------------------------------------------
    Public Overloads Shared Function ConvertLunchTime(ByVal objV20LunchTime As v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime, _
                                    ByRef objV23LunchTime As v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime) _
                        As v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime

        ' ConvertItem passes in dest's current LunchTime. An existing object is therefore updated
        ' in place, and a new one is made only when that property is Nothing.
        If objV23LunchTime Is Nothing Then
            objV23LunchTime = New v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime
        End If

        With objV23LunchTime

            ' Only the enable flags and the on and off times are set. Any other fields of a reused
            ' LunchTime keep their values.
            .IsEnable = objV20LunchTime.IsEnable
            ' As in ConvertList, the time points are written into OnTime and OffTime objects that
            ' must already exist, and the values are copied without checks.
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

        ' The same reference is returned that the ByRef parameter now holds. ConvertItem assigns
        ' it back to LunchTime, which has no effect when the object was reused.
        ConvertLunchTime = objV23LunchTime

    End Function


    '--------------------------------------------------------------------------------------------------------
    'ConvertOverTime
    '  OverTime設定クラスのコンバート
    'Parameter
    '  objV20OverTime : 変換元情報
    '　Return：V401のOverTime
    '--------------------------------------------------------------------------------------------------------
    Public Overloads Shared Function ConvertOverTime(ByVal objV20OverTime As v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime, _
                                    ByRef objV23OverTime As v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime) _
                        As v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime

        ' The reuse rule is the same as for LunchTime: dest's current OverTime is updated in
        ' place, and a new object is made only for Nothing.
        If objV23OverTime Is Nothing Then
            objV23OverTime = New v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime
        End If

        With objV23OverTime

            ' The password is copied unchanged, together with its enable flag.
            .IsEnable = objV20OverTime.IsEnable
            .Password = objV20OverTime.Password
            ' Only these three fields are written, so any other members of a reused OverTime keep
            ' their earlier values.
            .IsPasswordEnable = objV20OverTime.IsPasswordEnable

        End With

        ' The object returned is the one held by the ByRef parameter, so ConvertItem's
        ' reassignment of OverTime is consistent with the in-place update.
        ConvertOverTime = objV23OverTime

    End Function

End Class
End Namespace
