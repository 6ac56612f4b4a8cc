' Copies a version 3.2 weekly timer setting into the version 3.0 object of the same name, field by
' field. ConvertItem is the entry point: it fills or creates the destination, then hands the day
' list to ConvertList and the lunch and overtime parts to ConvertLunchTime and ConvertOverTime.
' The lunch and overtime converters follow ConvertItem's pattern of filling an existing
' destination or creating one when it is Nothing. Values are copied as they stand, with no range
' check or translation, so both versions must accept the same values for every copied field.
Imports DRADEVIO.bt.psa.v3

Namespace V32toV30.Admin
    Public Class CWeeklyTimer

        ''' -------------------------------------------------------------------------
        ''' <summary>
        '''     インスタンスコンバートメソッド
        ''' </summary>
        ''' <param name="source">
        '''     コンバート元オブジェクト
        ''' </param>
        ''' <param name="dest">
        '''     コンバート先オブジェクト
        ''' </param>
        ''' <returns>
        '''     コンバート後オブジェクト
        ''' </returns>
        ''' -------------------------------------------------------------------------
        Public Overloads Shared Function ConvertItem(source As DataObjectV32.Device.AdminSetting.Permanent.CWeeklyTimer, ByRef dest As DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer) As DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer
            ' source is dereferenced without checks, so it and its WeeklyTimerSettingList,
            ' LunchTime, OverTime and Permission must be non-null; a Nothing dest is replaced by a
            ' new object that the caller's variable receives through ByRef and that is also the
            ' return value.
            Dim objWeeklyTimer As DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer

            If dest Is Nothing Then
                dest = New DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer
            End If

            ' Only dest itself may be created here; the Permission block writes into whatever
            ' object dest already holds and creates none.
            With dest
                .IsEnable = source.IsEnable
                ' Both branches install a fresh collection, so entries the destination held before
                ' are dropped rather than merged; with zero source entries ConvertList would also
                ' give an empty collection, since its loop runs from 0 to -1 and does nothing.
                If source.WeeklyTimerSettingList.Count = 0 Then
                    .WeeklyTimerSettingList = New DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection()
                Else
                    .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
                End If
                ' LunchTime is a property passed ByRef, so Visual Basic copies it into a
                ' temporary, lets ConvertLunchTime fill or replace it, and writes it back; the
                ' returned object is then assigned again, so the property ends up filled even when
                ' it started as Nothing.
                .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)
                ' OverTime takes the same path: an existing object is updated in place, a missing
                ' one is created.
                .OverTime = ConvertOverTime(source.OverTime, .OverTime)
                With .Permission
                    .FaxPrint = source.Permission.FaxPrint
                    .PcPrint = source.Permission.PcPrint
                End With
            End With
            objWeeklyTimer = dest
            Return objWeeklyTimer
        End Function

        ''' -------------------------------------------------------------------------
        ''' <summary>
        '''     プロパティWeeklyTimerSettingList変換メソッド
        ''' </summary>
        ''' <param name="sourceList">
        '''     変換元オブジェクト
        ''' </param>
        ''' <returns>
        '''     変換後オブジェクト
        ''' </returns>
        ''' -------------------------------------------------------------------------
        Public Shared Function ConvertList(sourceList As DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            ' Builds a new V30 collection with one new setting per source entry, in the same
            ' order; for example, source entries at 0, 1 and 2 give three settings at 0, 1 and 2
            ' with IsEnable, Week and both times copied. sourceList must be non-null.
            Dim objWeeklyTimerList As DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim nCnt As Integer = 0
            objWeeklyTimerList = New DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            For nCnt = 0 To sourceList.Count - 1
                ' A new setting per entry keeps the destination independent of the source objects;
                ' its OnTime and OffTime are filled as the new setting holds them, not created
                ' here.
                Dim objSetting As DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting = New DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
                With objSetting
                    .IsEnable = sourceList.Item(nCnt).IsEnable
                    .Week = sourceList.Item(nCnt).Week
                    ' Each time is carried as an enable flag, GMT direction, hour and minute, with
                    ' no conversion, so an out-of-range hour passes through unchanged.
                    With .OnTime
                        .Enable = sourceList.Item(nCnt).OnTime.Enable
                        .GmtDirection = sourceList.Item(nCnt).OnTime.GmtDirection
                        .Hour = sourceList.Item(nCnt).OnTime.Hour
                        .Minute = sourceList.Item(nCnt).OnTime.Minute
                    End With
                    With .OffTime
                        .Enable = sourceList.Item(nCnt).OffTime.Enable
                        .GmtDirection = sourceList.Item(nCnt).OffTime.GmtDirection
                        .Hour = sourceList.Item(nCnt).OffTime.Hour
                        .Minute = sourceList.Item(nCnt).OffTime.Minute
                    End With
                End With
                objWeeklyTimerList.Add(objSetting)
            Next
            Return objWeeklyTimerList
        End Function

        ''' -------------------------------------------------------------------------
        ''' <summary>
        '''     プロパティLunchTime変換メソッド
        ''' </summary>
        ''' <param name="source">
        '''     変換元オブジェクト
        ''' </param>
        ''' <param name="dest">
        '''     変換先オブジェクト
        ''' </param>
        ''' <returns>
        '''     変換後オブジェクト
        ''' </returns>
        ''' -------------------------------------------------------------------------
        Public Shared Function ConvertLunchTime(source As DataObjectV32.Device.AdminSetting.Permanent.Parameter.CLunchTime, ByRef dest As DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime) As DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime
            ' source and its OnTime and OffTime must be non-null; a Nothing dest is replaced by a
            ' new object handed back through ByRef and returned.
            Dim objLunch As DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime

            If dest Is Nothing Then
                dest = New DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime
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
            objLunch = dest
            Return objLunch
        End Function

        ''' -------------------------------------------------------------------------
        ''' <summary>
        '''     プロパティOverTime変換メソッド
        ''' </summary>
        ''' <param name="source">
        '''     変換元オブジェクト
        ''' </param>
        ''' <param name="dest">
        '''     変換先オブジェクト
        ''' </param>
        ''' <returns>
        '''     変換後オブジェクト
        ''' </returns>
        ''' -------------------------------------------------------------------------
        Public Shared Function ConvertOverTime(source As DataObjectV32.Device.AdminSetting.Permanent.Parameter.COverTime, ByRef dest As DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime) As DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime
            ' Password and its enable flag are copied unchanged; a Nothing dest is replaced by a
            ' new object that is both returned and handed back through ByRef.
            Dim objovertime As DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime

            If dest Is Nothing Then
                dest = New DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime
            End If
            With dest
                .IsEnable = source.IsEnable
                .Password = source.Password
                .IsPasswordEnable = source.IsPasswordEnable
            End With
            objovertime = dest
            Return objovertime
        End Function
    End Class
End Namespace
