' Converts V3.0 weekly timer settings into the V4.0 contract. ConvertItem copies the top-level
' enable flag and the permissions and hands the three nested parts to helpers. ConvertList builds
' a new collection from the weekly wake-up/sleep entries, while ConvertLunchTime and
' ConvertOverTime update the existing V4.0 sub-objects in place or create them when absent. Each
' helper copies values field by field without transforming them.
Namespace V30toV40.Admin
    Public Class CWeeklyTimer


        ''' <summary>
        ''' データコントラクト変換処理（V30 to V40）
        ''' </summary>
        ''' <param name="source">[in]変換元</param>
        ''' <param name="dest">[in/out]変換先</param>
        ''' <returns>変換済のデータコントラクト</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function ConvertItem(ByVal source As v3.DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer, _
                                            ByRef dest As v4.DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer) As v4.DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer

            ' A Nothing dest is replaced by a new object and handed back through the ByRef
            ' parameter.
            If dest Is Nothing Then
                dest = New v4.DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer
            End If

            With dest
                .IsEnable = source.IsEnable
                ' Both branches install a new collection, so settings already on dest are
                ' discarded rather than merged. An empty source would also yield an empty
                ' collection through ConvertList, so the first branch gives the same result.
                If source.WeeklyTimerSettingList.Count = 0 Then
                    .WeeklyTimerSettingList = New v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
                Else
                    .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
                End If
                ' dest's current LunchTime and OverTime are passed in so they are filled in place,
                ' or created when Nothing. Assigning the return value keeps dest pointing at the
                ' object that was filled.
                .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)
                .OverTime = ConvertOverTime(source.OverTime, .OverTime)

                ' Permission must already exist on dest, since it is not created here; only its
                ' fax and PC print settings are copied.
                With .Permission
                    .FaxPrint = source.Permission.FaxPrint
                    .PcPrint = source.Permission.PcPrint
                End With
            End With

            Return dest

        End Function

        ''' <summary>
        ''' ウェーク・アップ/スリープ設定一覧
        ''' </summary>
        ''' <param name="objV20WeeklyTimerSettingCollection"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function ConvertList(ByVal objV20WeeklyTimerSettingCollection As v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) _
            As v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim i As Integer

            Dim objWeeklyTimerSettingCollection As New v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim objWeeklyTimerSetting As v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
            ' Entries keep their source order, and each gets its own new V4.0 object, so the
            ' result shares no entries with the source. An empty source runs the loop zero times
            ' and returns an empty collection.
            For i = 0 To objV20WeeklyTimerSettingCollection.Count - 1
                objWeeklyTimerSetting = New v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
                With objWeeklyTimerSetting
                    .IsEnable = objV20WeeklyTimerSettingCollection(i).IsEnable
                    .Week = objV20WeeklyTimerSettingCollection(i).Week
                    'OnTime                                         'TimeAccessValue
                    With .OnTime
                        .Enable = objV20WeeklyTimerSettingCollection(i).OnTime.Enable
                        .GmtDirection = objV20WeeklyTimerSettingCollection(i).OnTime.GmtDirection
                        .Hour = objV20WeeklyTimerSettingCollection(i).OnTime.Hour
                        .Minute = objV20WeeklyTimerSettingCollection(i).OnTime.Minute
                    End With
                    'OffTime                                        'TimeAccessValue
                    With .OffTime
                        .Enable = objV20WeeklyTimerSettingCollection(i).OffTime.Enable
                        .GmtDirection = objV20WeeklyTimerSettingCollection(i).OffTime.GmtDirection
                        .Hour = objV20WeeklyTimerSettingCollection(i).OffTime.Hour
                        .Minute = objV20WeeklyTimerSettingCollection(i).OffTime.Minute
                    End With
                End With
                objWeeklyTimerSettingCollection.Add(objWeeklyTimerSetting)
            Next
            Return objWeeklyTimerSettingCollection
        End Function
        '
        '******************************************************************************
        '*     Function Name    :ConvertLunchTime                                     *
        '*                                                                            *
        '*     返り値         : v4.ｸﾞﾎﾟｰﾂﾀｲﾑ                                               *
        '******************************************************************************
        Public Overloads Shared Function ConvertLunchTime(ByVal objV20LunchTime As v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime, _
                                                          ByRef objV23LunchTime As v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime) As v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime
            ' A Nothing target is replaced by a new lunch time object, while an existing one is
            ' overwritten in place; the caller sees either through the ByRef parameter.
            If objV23LunchTime Is Nothing Then
                objV23LunchTime = New v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime
            End If

            With objV23LunchTime

                .IsEnable = objV20LunchTime.IsEnable
                'OnTime                                         'TimeAccessValue
                With .OnTime
                    .Enable = objV20LunchTime.OnTime.Enable
                    .GmtDirection = objV20LunchTime.OnTime.GmtDirection
                    .Hour = objV20LunchTime.OnTime.Hour
                    .Minute = objV20LunchTime.OnTime.Minute
                End With
                'OffTime                                        'TimeAccessValue
                With .OffTime
                    .Enable = objV20LunchTime.OffTime.Enable
                    .GmtDirection = objV20LunchTime.OffTime.GmtDirection
                    .Hour = objV20LunchTime.OffTime.Hour
                    .Minute = objV20LunchTime.OffTime.Minute
                End With
            End With
            Return objV23LunchTime
        End Function
        '
        '******************************************************************************
        '*     Function Name    :ConvertOverTime                                      *
        '*                                                                            *
        '*     返り値         : v4.延長動作モード                                     *
        '******************************************************************************
        Public Overloads Shared Function ConvertOverTime(ByVal objV20OverTime As v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime, _
                                                        ByRef objV23OverTime As v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime) As v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime
            ' Follows the same create-or-reuse rule as ConvertLunchTime; the password and its
            ' enable flag are copied as stored, with no transformation.
            If objV23OverTime Is Nothing Then
                objV23OverTime = New v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime
            End If

            With objV23OverTime
                .IsEnable = objV20OverTime.IsEnable
                .Password = objV20OverTime.Password
                .IsPasswordEnable = objV20OverTime.IsPasswordEnable
            End With
            Return objV23OverTime
        End Function
    End Class
End Namespace
