' Converts the admin weekly timer settings from V3.2.2 to V34. ConvertItem fills the top-level
' object and hands the per-day list to ConvertList, and the lunch and overtime parts to
' ConvertLunchTime and ConvertOverTime. Those last two fill the dest they are given or create one
' when they receive Nothing, while ConvertList always builds a new collection. All methods are
' Shared and keep no state.
Option Explicit On 
Option Strict On

Imports System

Namespace V322toV34.Admin
    Public Class CWeeklyTimer
        
#Region "管理者制御部"
        
        '''********************************************************************************
        ''' <summary>
        ''' 機能     : データ部の変換
        ''' </summary>
        ''' <param name="source">V3.2.2形式のデータ部</param>
        ''' <param name="dest">V3.4形式のデータ部</param>
        ''' <remarks>
        ''' 履歴  : 2014.02.14   作成
        '''********************************************************************************
        Public Overloads Shared Function ConvertItem(ByVal source As DataObjectV322.Device.AdminSetting.Permanent.CWeeklyTimer,
                                        ByRef dest As DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer) As DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer

            ' Creating dest here when it is Nothing also updates the caller's variable, because
            ' dest is ByRef.
            If (dest Is Nothing) Then
                dest = New DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer
            End If
            With dest
                .IsEnable = source.IsEnable

                ' Both branches replace whatever list dest held with a new collection, so the
                ' result contains exactly the converted source entries; an empty source gives an
                ' empty collection.
                If (source.WeeklyTimerSettingList.Count = 0) Then
                    .WeeklyTimerSettingList = New DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
                Else
                    .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
                End If

                ' dest's current LunchTime is passed so it can be filled in place; if it is
                ' Nothing the helper creates one, and the assignment stores whichever object
                ' results.
                .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)
                .OverTime = ConvertOverTime(source.OverTime, .OverTime)

                With .Permission
                    ' Permission is written into the object dest already holds, so it must be
                    ' non-null.
                    .FaxPrint = source.Permission.FaxPrint
                    .PcPrint = source.Permission.PcPrint
                End With

            End With

            Return dest
        End Function

        '''********************************************************************************
        ''' <summary>
        ''' 機能     : データ部の変換
        ''' </summary>
        ''' <param name="source">V3.2.2形式のデータ部</param>
        ''' <remarks>
        ''' 履歴  : 2013.09.26   V40追加
        '''********************************************************************************
        Public Overloads Shared Function ConvertList(ByVal source As DataObjectV322.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            Dim index As Integer = 0

            ' Builds a new collection with one new V34 setting per source entry, in the same
            ' order, so no source object is shared with the result.
            Dim ret As New DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            Dim add As DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting

            For index = 0 To source.Count - 1

                ' A new object is created on every pass; reusing one instance would make every
                ' entry in the collection the same object holding the last day's values.
                add = New DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting

                With add
                    .IsEnable = source(index).IsEnable
                    .Week = source(index).Week

                    With .OnTime
                        ' OnTime and OffTime carry Enable, GmtDirection, Hour and Minute copied
                        ' unchanged, with no time arithmetic or range check here.
                        .Enable = source(index).OnTime.Enable
                        .GmtDirection = source(index).OnTime.GmtDirection
                        .Hour = source(index).OnTime.Hour
                        .Minute = source(index).OnTime.Minute
                    End With
                    With .OffTime
                        .Enable = source(index).OffTime.Enable
                        .GmtDirection = source(index).OffTime.GmtDirection
                        .Hour = source(index).OffTime.Hour
                        .Minute = source(index).OffTime.Minute
                    End With
                End With
                ret.Add(add)
            Next
            ' A source with a count of zero returns an empty, non-null collection.
            Return ret
        End Function

        '''********************************************************************************
        ''' <summary>
        ''' 機能     : データ部の変換
        ''' </summary>
        ''' <param name="source">V3.2.2形式のデータ部</param>
        ''' <param name="dest">V3.4形式のデータ部</param>
        ''' <remarks>
        ''' 履歴  : 2013.09.26   V40追加
        '''********************************************************************************
        Public Overloads Shared Function ConvertLunchTime(ByVal source As DataObjectV322.Device.AdminSetting.Permanent.Parameter.CLunchTime,
                                                    ByRef dest As DataObjectV34.Device.AdminSetting.Permanent.Parameter.CLunchTime) As DataObjectV34.Device.AdminSetting.Permanent.Parameter.CLunchTime

            ' Uses the same fill-or-create pattern as ConvertItem: an existing dest is overwritten
            ' field by field.
            If dest Is Nothing Then
                dest = New DataObjectV34.Device.AdminSetting.Permanent.Parameter.CLunchTime
            End If

            With dest

                .IsEnable = source.IsEnable

                With .OnTime
                    ' The on and off times use the same four fields as the weekly entries in
                    ' ConvertList.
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

        '''********************************************************************************
        ''' <summary>
        ''' 機能     : データ部の変換
        ''' </summary>
        ''' <param name="source">V3.2.2形式のデータ部</param>
        ''' <param name="dest">V3.4形式のデータ部</param>
        ''' <remarks>
        ''' 履歴  : 2013.09.26   V40追加
        '''********************************************************************************
        Public Overloads Shared Function ConvertOverTime(ByVal source As DataObjectV322.Device.AdminSetting.Permanent.Parameter.COverTime,
                                                         ByRef dest As DataObjectV34.Device.AdminSetting.Permanent.Parameter.COverTime) As DataObjectV34.Device.AdminSetting.Permanent.Parameter.COverTime

            ' Creates the V34 overtime object when none is supplied, and the caller receives it
            ' through ByRef.
            If dest Is Nothing Then
                dest = New DataObjectV34.Device.AdminSetting.Permanent.Parameter.COverTime
            End If

            With dest
                .IsEnable = source.IsEnable
                ' The password is copied unchanged together with its enable flag.
                .Password = source.Password
                .IsPasswordEnable = source.IsPasswordEnable
            End With

            Return dest
        End Function

#End Region

    End Class
End Namespace
