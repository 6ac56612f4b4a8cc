' Converts V40 weekly timer settings into their V322 form. ConvertItem copies the top-level flags
' and permissions. It builds a new list of per-day settings through ConvertList, and it fills the
' lunch-time and overtime parts through ConvertLunchTime and ConvertOverTime. Those two helpers
' follow the same pattern as ConvertItem: they fill a given destination in place or create one
' when it is Nothing, and they return it.
Imports V40Permanent = DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent
Imports V40PermanentParameter = DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter
Imports V322Permanent = DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent
Imports V322PermanentParameter = DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent.Parameter
Namespace V40toV322.Admin
Public Class CWeeklyTimer
    ''-----------------------------------------------------------------------------
    '''	<summary>
    '''     アイテムの内容をコピーする
    ''' </summary>
    ''' <param name="source">入力元のタイマーデータ</param>
    ''' <param name="dest">出力先のタイマーデータ</param>
    ''' <returns>出力先のタイマーデータ</returns>
    ''' -----------------------------------------------------------------------------
    Public Shared Function ConvertItem(ByVal source As V40Permanent.CWeeklyTimer, ByRef dest As V322Permanent.CWeeklyTimer) As V322Permanent.CWeeklyTimer

        If dest Is Nothing Then
            dest = New V322Permanent.CWeeklyTimer
        End If

        With dest
            .IsEnable = source.IsEnable

            ' 2012.04.25 対応
            If source.WeeklyTimerSettingList.Count = 0 Then
                .WeeklyTimerSettingList = New V322PermanentParameter.CWeeklyTimerSettingCollection
            Else
                .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
            End If

            ' The current LunchTime of dest is passed in so it is filled in place, or created if
            ' it is Nothing; assigning the result keeps dest pointing at that object.
            .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)
            .OverTime = ConvertOverTime(source.OverTime, .OverTime)

            ' Permission is written into the object dest already holds rather than replaced.
            With .Permission
                .FaxPrint = source.Permission.FaxPrint
                .PcPrint = source.Permission.PcPrint
            End With
        End With

        Return dest
    End Function

    ''-----------------------------------------------------------------------------
    '''	<summary>
    '''     タイマー設定データのリストをコピーする
    ''' </summary>
    ''' <param name="source">入力元のタイマー設定データのリスト</param>
    ''' <returns>出力先のタイマー設定データのリスト</returns>
    ''' -----------------------------------------------------------------------------
    Public Shared Function ConvertList(ByVal source As V40PermanentParameter.CWeeklyTimerSettingCollection) As V322PermanentParameter.CWeeklyTimerSettingCollection
        Dim i As Integer
        Dim WTSingObj As V322PermanentParameter.CWeeklyTimerSetting

        Dim ConvertObj As New V322PermanentParameter.CWeeklyTimerSettingCollection

        ' Each source setting produces one new V322 setting in the same position, so count and
        ' order are preserved; Week and times are copied without conversion.
        For i = 0 To source.Count - 1
            WTSingObj = New V322PermanentParameter.CWeeklyTimerSetting()
            ' 2014/02/26 Fax DeviceSetting.vbからの変換について
            With WTSingObj
                .IsEnable = source(i).IsEnable
                .Week = source(i).Week

                With .OnTime
                    .Enable = source(i).OnTime.Enable
                    .GmtDirection = source(i).OnTime.GmtDirection
                    .Hour = source(i).OnTime.Hour
                    .Minute = source(i).OnTime.Minute
                End With

                With .OffTime
                    .Enable = source(i).OffTime.Enable
                    .GmtDirection = source(i).OffTime.GmtDirection
                    .Hour = source(i).OffTime.Hour
                    .Minute = source(i).OffTime.Minute
                End With
            End With
            ConvertObj.Add(WTSingObj)
        Next

        Return ConvertObj
    End Function

    ''-----------------------------------------------------------------------------
    '''	<summary>
    '''     LunchTime設定を変換する
    ''' </summary>
    ''' <param name="source">入力元のLunchTime設定データ</param>
    ''' <param name="dest">出力先のLunchTime設定データ</param>
    ''' <returns>出力先のLunchTime設定データ</returns>
    ''' -----------------------------------------------------------------------------
    Public Shared Function ConvertLunchTime(ByVal source As V40PermanentParameter.CLunchTime, ByRef dest As V322PermanentParameter.CLunchTime) As V322PermanentParameter.CLunchTime
        ' The OnTime and OffTime objects inside dest are filled, not replaced, so a given dest
        ' keeps its nested objects.
        If dest Is Nothing Then
            dest = New V322PermanentParameter.CLunchTime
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

    ''-----------------------------------------------------------------------------
    '''	<summary>
    '''     OverTime設定を変換する
    ''' </summary>
    ''' <param name="source">入力元のOverTime設定データ</param>
    ''' <param name="dest">出力先のOverTime設定データ</param>
    ''' <returns>出力先のOverTime設定データ</returns>
    ''' -----------------------------------------------------------------------------
    Public Shared Function ConvertOverTime(ByVal source As V40PermanentParameter.COverTime, ByRef dest As V322PermanentParameter.COverTime) As V322PermanentParameter.COverTime
        ' Copies the enable flag, the password and its enable flag as they are.
        If dest Is Nothing Then
            dest = New V322PermanentParameter.COverTime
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
