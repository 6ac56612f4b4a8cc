' Copies a weekly timer administrator setting from the V34 object model into the V32 one.
' ConvertItem is the entry point. It fills the caller's destination, or a new one when Nothing is
' passed, and copies the enable flag and permission flags itself. It hands the per-day list, lunch
' time and overtime to ConvertList, ConvertLunchTime and ConvertOverTime. The lunch time and
' overtime helpers receive the destination's current sub-objects, so these are filled in place,
' while the timer list is always replaced by a newly built collection.
Imports DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V34toV32.Admin

Namespace V34toV32.Admin

    ''' <summary>
    ''' Every member is Shared and the class holds no fields, so nothing carries over between calls.
    ''' </summary>
    Public Class CWeeklyTimer

#Region " Method "
        ''' <summary>
        ''' 交換元オブジェクトの値を交換先クラスに変換する（1件）
        ''' </summary>
        ''' <param name="source">交換元オブジェクト</param>
        ''' <param name="dest">交換先オブジェクト</param>
        ''' <returns>交換先オブジェクト</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer, _
                                           ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.CWeeklyTimer _
                                           ) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.CWeeklyTimer
            'if dest is nothing
            If dest Is Nothing Then
                ' Because dest is ByRef, the caller's variable also ends up referring to this new
                ' object, not only the return value.
                dest = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.CWeeklyTimer
            End If
            With dest
                .IsEnable = source.IsEnable

                ' An empty source list gets a fresh empty V32 collection, which is the same result
                ' ConvertList would give, so in both branches any entries already in dest are
                ' dropped rather than merged; a source list of Nothing fails here at Count.
                If source.WeeklyTimerSettingList.Count = 0 Then
                    .WeeklyTimerSettingList = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
                Else
                    .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
                End If

                ' The current LunchTime of dest is passed as the target, so an existing object is
                ' filled field by field, and a Nothing one is replaced by a new instance that is
                ' then assigned back.
                .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)

                .OverTime = ConvertOverTime(source.OverTime, .OverTime)

                ' Permission is not created here, so dest.Permission must already exist; only the
                ' fax and PC print flags are carried over.
                With .Permission
                    .FaxPrint = source.Permission.FaxPrint
                    .PcPrint = source.Permission.PcPrint
                End With

            End With

            Return dest

        End Function

        ''' <summary>
        ''' リスト型のパラメータをコピーする
        ''' </summary>
        ''' <param name="sourceList"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            Dim i As Integer = 0
            ' A new collection is built on every call, so the returned list never shares its
            ' container with anything the caller already holds.
            Dim weekly As v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection = New v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            ' weekly別 に処理
            For i = 0 To sourceList.Count - 1 Step 1
                ' One new V32 entry is made per source entry and added in source order, so three
                ' source entries give three entries at indexes 0, 1 and 2.
                Dim timerSetting As v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting = New v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting

                With timerSetting
                    .IsEnable = sourceList.Item(i).IsEnable
                    .Week = sourceList.Item(i).Week
                    'OnTime
                    With .OnTime
                        ' OnTime and OffTime of the new entry are written in place rather than
                        ' replaced, and enable, GMT direction, hour and minute pass through
                        ' unchanged with no range check.
                        .Enable = sourceList.Item(i).OnTime.Enable
                        .GmtDirection = sourceList.Item(i).OnTime.GmtDirection
                        .Hour = sourceList.Item(i).OnTime.Hour
                        .Minute = sourceList.Item(i).OnTime.Minute
                    End With

                    ' OffTime
                    With .OffTime
                        .Enable = sourceList.Item(i).OffTime.Enable
                        .GmtDirection = sourceList.Item(i).OffTime.GmtDirection
                        .Hour = sourceList.Item(i).OffTime.Hour
                        .Minute = sourceList.Item(i).OffTime.Minute
                    End With

                End With

                weekly.Add(timerSetting)
            Next i

            Return weekly

        End Function

        ''' <summary>
        ''' ランチタイム
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertLunchTime(ByVal source As v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CLunchTime, _
                                                ByRef dest As v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CLunchTime _
                                                ) As v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CLunchTime
            'if dest is nothing
            If dest Is Nothing Then
                ' As in ConvertItem, a Nothing target is replaced by a new lunch time object, and
                ' through ByRef the caller's reference is updated too.
                dest = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CLunchTime
            End If
            With dest
                .IsEnable = source.IsEnable

                'OnTime
                With .OnTime
                    ' The on and off times are copied into the target's existing OnTime and
                    ' OffTime objects, field by field.
                    .Enable = source.OnTime.Enable
                    .GmtDirection = source.OnTime.GmtDirection
                    .Hour = source.OnTime.Hour
                    .Minute = source.OnTime.Minute
                End With

                ' OffTime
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
        ''' オーバータイム
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertOverTime(ByVal source As v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.COverTime, _
                                               ByRef dest As v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.COverTime _
                                               ) As v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.COverTime
            'if dest is nothing
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.COverTime
            End If
            With dest
                ' オーバータイム
                .IsEnable = source.IsEnable
                ' The password is copied verbatim alongside its enable flag; no other overtime
                ' fields are converted.
                .Password = source.Password
                .IsPasswordEnable = source.IsPasswordEnable
            End With

            Return dest
        End Function
#End Region

    End Class

End Namespace
