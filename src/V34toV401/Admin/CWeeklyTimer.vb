'------------------------------------------------------------------------------
' ファイル名       ：   CWeeklyTimer.vb
' 機能        :   変換情報を持つWeeklyTimerクラス
' 
'------------------------------------------------------------------------------
Namespace V34toV401.Admin

    ''' <summary>
    ''' Converts the V34 weekly timer settings into the V401 form: the enable flag, the per-day
    ''' on/off schedule list, the lunch-time and overtime blocks, and the print permissions.
    ''' ConvertItem drives the conversion. It builds the schedule list through ConvertList and fills
    ''' the lunch-time and overtime parts through ConvertLunchTime and ConvertOverTime. The schedule
    ''' list is always rebuilt, while the lunch-time and overtime objects are updated in place when
    ''' dest already has them.
    ''' </summary>
    Public Class CWeeklyTimer


        ' ************************************************************************************************
        ' 機能：	Weeklyタイマー情報をコピーする
        '
        ' 返り値：	DataObject401.CWeeklyTimer： - Weeklyタイマー情報セット
        '
        ' 機能説明：SourceのWeeklyタイマー情報をDestRef（null可）にコピーし、DestRefを返す。
        '
        ' 備考：    
        '*************************************************************************************************
        Public Shared Function ConvertItem(ByVal source As DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer, _
                                        ByRef dest As DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer _
                                        ) As DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer
            If dest Is Nothing Then
                dest = New DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer
            End If

            With dest
                .IsEnable = source.IsEnable

                ' Both branches install a new collection, so dest never keeps its earlier schedule
                ' entries. An empty source gives an empty list.
                If source.WeeklyTimerSettingList.Count = 0 Then
                    .WeeklyTimerSettingList = New DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
                Else
                    .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
                End If

                ' dest.LunchTime is handed to the helper as its dest. If it is Nothing the helper
                ' creates one, and in either case the assignment stores the returned object back
                ' on dest.
                .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)
                ' OverTime follows the same pattern, and its password is copied as it stands.
                .OverTime = ConvertOverTime(source.OverTime, .OverTime)
                ' Permission is not created here, so dest must already hold one.
                .Permission.FaxPrint = source.Permission.FaxPrint
                .Permission.PcPrint = source.Permission.PcPrint

            End With
            Return dest
        End Function

        ' ************************************************************************************************
        ' 機能：	Weeklyタイマー情報をコピーする
        '
        ' 返り値：	DataObject401.CWeeklyTimerSettingCollection： - Weeklyタイマー設定コレクション
        '
        ' 機能説明： SourceのWeeklyタイマー情報をCollectionにコピーする。
        ' 
        ' 備考：    
        '*************************************************************************************************
        Public Shared Function ConvertList(ByVal source As DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection _
                                         ) As DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim intCnt As Integer = 0
            Dim collect As New DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            ' One V401 setting is created for each source item, in index order. A source of three
            ' entries gives three new settings at indices 0 to 2.
            For intCnt = 0 To source.Count - 1

                Dim weeklyTimerSetting As New DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting

                With weeklyTimerSetting

                    .IsEnable = source.Item(intCnt).IsEnable
                    .Week = source.Item(intCnt).Week

                    ' OnTime and OffTime are filled field by field on the objects the new setting
                    ' already holds, not replaced.
                    With .OnTime
                        .Enable = source.Item(intCnt).OnTime.Enable
                        .GmtDirection = source.Item(intCnt).OnTime.GmtDirection
                        .Hour = source.Item(intCnt).OnTime.Hour
                        .Minute = source.Item(intCnt).OnTime.Minute

                    End With

                    With .OffTime
                        .Enable = source.Item(intCnt).OffTime.Enable
                        .GmtDirection = source.Item(intCnt).OffTime.GmtDirection
                        .Hour = source.Item(intCnt).OffTime.Hour
                        .Minute = source.Item(intCnt).OffTime.Minute

                    End With

                End With

                collect.Add(weeklyTimerSetting)
            Next
            Return collect
        End Function

        ''' <summary>
        ''' Copies the enable flag and the on and off times into dest, creating dest only when it is
        ''' Nothing. The OnTime and OffTime objects of dest must already exist.
        ''' </summary>
        Public Shared Function ConvertLunchTime(ByVal source As DataObjectV34.Device.AdminSetting.Permanent.Parameter.CLunchTime _
                                         , ByRef dest As DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime _
                                         ) As DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime

            If dest Is Nothing Then
                dest = New DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime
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
        ''' Copies only the enable flag, the password and the password-enable flag. dest is created
        ''' only when it is Nothing.
        ''' </summary>
        Public Shared Function ConvertOverTime(ByVal source As DataObjectV34.Device.AdminSetting.Permanent.Parameter.COverTime _
                                         , ByRef dest As DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime _
                                         ) As DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime

            If dest Is Nothing Then
                dest = New DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime
            End If

            With dest
                .IsEnable = source.IsEnable
                .Password = source.Password
                .IsPasswordEnable = source.IsPasswordEnable

            End With

            Return dest

        End Function




    End Class

End Namespace
