' Converts weekly timer settings from the V322 permanent admin objects to the V401 ones.
' ConvertItem copies the enable flag and print permissions directly and rebuilds the per-day
' setting list through ConvertList. It then passes dest's own lunch-time and overtime sub-objects
' to ConvertLunchTime and ConvertOverTime, which fill them in place or create them when they are
' Nothing.
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter

Namespace V322toV401.Admin
    Public Class CWeeklyTimer

#Region " Function "

        ''' <summary>
        '''   sourceオブジェクトの情報をdestに移し変える。
        ''' </summary>
        ''' <param name="source">[IN]変換前オブジェクト</param>
        ''' <param name="dest">[OUT]変換後オブジェクト</param>
        ''' <returns>変換したオブジェクト（CWeeklyTimer）</returns>
        ''' <remarks> 
        ''' Create     : 2010/03/10
        ''' </remarks> 
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.CWeeklyTimer, _
                                           ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer

            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer
            End If

            With dest
                .IsEnable = source.IsEnable

                'ウィークリータイマー設定が無い場合、空のコレクションとする
                If (source.WeeklyTimerSettingList.Count = 0) Then
                    .WeeklyTimerSettingList = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
                Else
                    .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
                End If
                ' dest's current LunchTime is passed ByRef and the result assigned back. An
                ' existing object is therefore refilled in place, and a missing one is created and
                ' stored. OverTime on the next line works the same way.
                .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)
                .OverTime = ConvertOverTime(source.OverTime, .OverTime)

                ' Permission is not recreated here, so dest must already hold a Permission object.
                With .Permission
                    .FaxPrint = source.Permission.FaxPrint
                    .PcPrint = source.Permission.PcPrint
                End With

            End With

            Return dest

        End Function

        ''' <summary>
        '''   sourceオブジェクトの情報をdestに移し変える。
        ''' </summary>
        ''' <param name="source">[IN]変換前オブジェクト</param>
        ''' <returns>変換したオブジェクト（CWeeklyTimerSettingCollection）</returns>
        ''' <remarks>
        ''' Create     : 2010/03/10
        ''' </remarks>
        Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            ' Produces one new V401 setting per source entry, in the same order. A source of 7
            ' entries gives 7 results at the same indices.
            Dim dest As New DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim myCWeeklyTimerSetting As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
            Dim intIndex As Integer = 0

            For intIndex = 0 To source.Count - 1

                myCWeeklyTimerSetting = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting

                With myCWeeklyTimerSetting
                    .IsEnable = source(intIndex).IsEnable
                    .Week = source(intIndex).Week
                    ' On and off times each copy the same four fields: enable, GMT direction, hour
                    ' and minute. Values are passed through with no range check on hour or minute.
                    With .OnTime

                        .Enable = source(intIndex).OnTime.Enable
                        .GmtDirection = source(intIndex).OnTime.GmtDirection
                        .Hour = source(intIndex).OnTime.Hour
                        .Minute = source(intIndex).OnTime.Minute

                    End With
                    With .OffTime

                        .Enable = source(intIndex).OffTime.Enable
                        .GmtDirection = source(intIndex).OffTime.GmtDirection
                        .Hour = source(intIndex).OffTime.Hour
                        .Minute = source(intIndex).OffTime.Minute

                    End With
                End With

                ' Each setting is added only after all its fields are set, so the collection never
                ' holds a partly filled entry.
                dest.Add(myCWeeklyTimerSetting)

            Next

            Return dest

        End Function
        ''' <summary>
        '''   sourceオブジェクトの情報をdestに移し変える。
        ''' </summary>
        ''' <param name="source">[IN]変換前オブジェクト</param>
        ''' <param name="dest">[OUT]変換後オブジェクト</param>
        ''' <returns>変換したオブジェクト（CLunchTime）</returns>
        ''' <remarks>
        ''' Create     : 2010/03/10
        ''' </remarks>
        Public Shared Function ConvertLunchTime(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.CLunchTime, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime

            ' As in ConvertItem, a target is created only when none is supplied. The returned
            ' object is the same one the caller's variable now holds.
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime
            End If

            With dest

                .IsEnable = source.IsEnable

                '●開始
                With .OnTime

                    ' The start time and the stop time below copy the same four fields from their
                    ' source counterparts.
                    .Enable = source.OnTime.Enable
                    .GmtDirection = source.OnTime.GmtDirection
                    .Hour = source.OnTime.Hour
                    .Minute = source.OnTime.Minute

                End With

                '●停止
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
        '''   sourceオブジェクトの情報をdestに移し変える。
        ''' </summary>
        ''' <param name="source">[IN]変換前オブジェクト</param>
        ''' <param name="dest">[OUT]変換後オブジェクト</param>
        ''' <returns>変換したオブジェクト（COverTime）</returns>
        ''' <remarks>
        ''' Create     : 2010/03/10
        ''' </remarks>
        Public Shared Function ConvertOverTime(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter.COverTime, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime

            ' A supplied overtime object is refilled in place rather than replaced.
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime
            End If

            With dest
                .IsEnable = source.IsEnable
                ' The password and its enable flag are copied as they are, without any conversion.
                .Password = source.Password
                .IsPasswordEnable = source.IsPasswordEnable
            End With

            Return dest

        End Function


#End Region
    End Class
End Namespace
