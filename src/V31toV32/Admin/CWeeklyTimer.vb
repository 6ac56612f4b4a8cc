' Converts the weekly timer settings from V31 to V32. ConvertItem copies the top-level enable flag
' and the print permissions, and it replaces the per-day schedule list with one built by
' ConvertList. It hands the lunch-time and overtime parts to ConvertLunchTime and ConvertOverTime,
' which fill the destination's existing objects or create them when absent. Each on and off time
' is copied as its enable flag, GMT direction, hour and minute.
Namespace V31toV32.Admin

    Public Class CWeeklyTimer

        ''' <summary>
        ''' V32専用オブジェクトへ
        ''' </summary>
        ''' <param name="source">変換サービス入力(DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Permanent.CWeeklyTimer)</param>
        ''' <param name="dest">変換サービス出力(DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.CWeeklyTimer)</param>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Permanent.CWeeklyTimer, ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.CWeeklyTimer) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.CWeeklyTimer

            ' Because dest is ByRef, a newly created object also reaches the caller's variable.
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.CWeeklyTimer
            End If

            ' LunchTime and OverTime are passed the destination's current objects, so they are
            ' updated in place when present and created only when dest has none. Permission is not
            ' created here and must already exist on dest.
            With dest
                'ウィークリータイマー/Exの有効/無効
                .IsEnable = source.IsEnable

                'ウィークリータイマー/Ex設定値
                If source.WeeklyTimerSettingList.Count = 0 Then
                    ' An empty source list gets a fresh empty V32 collection. In both branches the
                    ' list previously on dest is replaced, not merged.
                    .WeeklyTimerSettingList = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
                Else
                    .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
                End If

                'ランチタイムの設定
                .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)
                'オーバータイムの設定
                .OverTime = ConvertOverTime(source.OverTime, .OverTime)

                'オーバータイムなどでプリントする場合に、FAXとパソコンの許可設定。V24で追加。
                'ファクス
                .Permission.FaxPrint = source.Permission.FaxPrint
                'パソコン
                .Permission.PcPrint = source.Permission.PcPrint
            End With
            Return dest
        End Function

        ''' <summary>
        ''' Builds a new collection with one new V32 setting for each V31 setting, in the same
        ''' order; an empty input yields an empty collection. Week and each time's fields are copied
        ''' unchanged, so no range checking or time adjustment happens here.
        ''' </summary>
        Public Shared Function ConvertList(ByVal objV20WeeklyTimerSettingCollection As DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim i As Integer = 0
            Dim objV23WeeklyTimerSettingCollection As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim objV23WeeklyTimerSetting As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting

            objV23WeeklyTimerSettingCollection = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            For i = 0 To objV20WeeklyTimerSettingCollection.Count - 1
                objV23WeeklyTimerSetting = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
                With objV23WeeklyTimerSetting
                    .IsEnable = objV20WeeklyTimerSettingCollection.Item(i).IsEnable
                    .Week = objV20WeeklyTimerSettingCollection.Item(i).Week

                    'オン設定のみEx
                    With .OnTime
                        .Enable = objV20WeeklyTimerSettingCollection.Item(i).OnTime.Enable
                        .GmtDirection = objV20WeeklyTimerSettingCollection.Item(i).OnTime.GmtDirection
                        .Hour = objV20WeeklyTimerSettingCollection.Item(i).OnTime.Hour
                        .Minute = objV20WeeklyTimerSettingCollection.Item(i).OnTime.Minute
                    End With

                    'オフ設定
                    With .OffTime
                        .Enable = objV20WeeklyTimerSettingCollection.Item(i).OffTime.Enable
                        .GmtDirection = objV20WeeklyTimerSettingCollection.Item(i).OffTime.GmtDirection
                        .Hour = objV20WeeklyTimerSettingCollection.Item(i).OffTime.Hour
                        .Minute = objV20WeeklyTimerSettingCollection.Item(i).OffTime.Minute
                    End With

                End With
                ' Each setting is added only after all of its fields are filled, so the collection
                ' never holds a partly copied entry.
                objV23WeeklyTimerSettingCollection.Add(objV23WeeklyTimerSetting)
            Next i

            Return objV23WeeklyTimerSettingCollection
        End Function

        ''' <summary>
        ''' Fills objV23LunchTime in place, creating it when it is Nothing. Because the parameter is
        ''' ByRef, a new object also reaches the caller, and the same object is returned. The on and
        ''' off times are written into the OnTime and OffTime objects already present on it.
        ''' </summary>
        Public Shared Function ConvertLunchTime(ByVal objV20LunchTime As DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CLunchTime, ByRef objV23LunchTime As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CLunchTime) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CLunchTime
            If objV23LunchTime Is Nothing Then
                objV23LunchTime = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CLunchTime
            End If

            With objV23LunchTime
                'ランチタイムの有効/無効
                .IsEnable = objV20LunchTime.IsEnable

                'オン設定のみEx
                With .OnTime
                    .Enable = objV20LunchTime.OnTime.Enable
                    .GmtDirection = objV20LunchTime.OnTime.GmtDirection
                    .Hour = objV20LunchTime.OnTime.Hour
                    .Minute = objV20LunchTime.OnTime.Minute
                End With
                'オフ設定
                With .OffTime
                    .Enable = objV20LunchTime.OffTime.Enable
                    .GmtDirection = objV20LunchTime.OffTime.GmtDirection
                    .Hour = objV20LunchTime.OffTime.Hour
                    .Minute = objV20LunchTime.OffTime.Minute
                End With
            End With
            Return objV23LunchTime
        End Function

        ''' <summary>
        ''' Follows the same fill-in-place-or-create pattern as ConvertLunchTime. The overtime
        ''' password is copied as it is, alongside its enable flags, and any other members of an
        ''' existing objV23OverTime are left unchanged.
        ''' </summary>
        Public Shared Function ConvertOverTime(ByVal objV20OverTime As DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.COverTime, ByRef objV23OverTime As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.COverTime) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.COverTime
            If objV23OverTime Is Nothing Then
                objV23OverTime = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.COverTime
            End If

            With objV23OverTime
                'オーバータイムの有効/無効
                .IsEnable = objV20OverTime.IsEnable

                'オーバータイムのパスワード
                .Password = objV20OverTime.Password

                'オーバータイムのパスワードの有効/無効
                .IsPasswordEnable = objV20OverTime.IsPasswordEnable
            End With
            Return objV23OverTime
        End Function
    End Class

End Namespace
