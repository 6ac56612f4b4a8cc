' Converts V30 weekly timer settings into V322 form. ConvertItem copies the top-level flags and
' print permissions and rebuilds the per-day setting list through ConvertList. It passes dest's
' current lunch-time and overtime sub-objects to ConvertLunchTime and ConvertOverTime. Those two
' methods fill the sub-object in place, or create it when it is Nothing, and ConvertItem stores
' the result back on dest.
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent

Imports DataObjV30 = DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent
Imports DataConvV30 = DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common
Imports DataObjV322 = DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Permanent
Imports DataConvV322 = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common

Namespace V30toV322.Admin
''' <summary>
''' All members are Shared and the class keeps no state.
''' </summary>
Public Class CWeeklyTimer

    '==============================================
    'Method     :Public Shared Function ConvertItem(ByVal source As DataObjV30.CWeeklyTimer) _
    '           :           As DataObjV322.CWeeklyTimer
    '--------------------------------------------------
    'Implements :ConvertItem
    'Variable   :source I/ - データ
    '--------------------------------------------------
    '2016.11.21 V4.1対応データ変換
    '==============================================
    Public Shared Function ConvertItem(source As DataObjV30.CWeeklyTimer, ByRef dest As DataObjV322.CWeeklyTimer) _
               As DataObjV322.CWeeklyTimer

        ' dest is ByRef, so a caller passing Nothing receives the newly created object in its
        ' variable as well.
        If dest Is Nothing Then
            dest = New DataObjV322.CWeeklyTimer()
        End If

        With dest
            .IsEnable = source.IsEnable                                                             'Mandatory
            ' The setting list is always replaced, never merged. An empty source gives a new empty
            ' collection; otherwise ConvertList builds one entry per source entry in the same
            ' order.
            If source.WeeklyTimerSettingList.Count = 0 Then
                .WeeklyTimerSettingList = New DataObjV322.Parameter.CWeeklyTimerSettingCollection()
            Else
                .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
            End If
            ' The current sub-object is passed ByRef and the result is assigned back. An existing
            ' LunchTime is therefore updated in place, and a missing one is created and attached;
            ' OverTime below works the same way.
            .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)
            .OverTime = ConvertOverTime(source.OverTime, .OverTime)
            ' Permission is assigned into, not created, so dest must already hold a Permission
            ' object.
            With .Permission
                .FaxPrint = source.Permission.FaxPrint                                              'Mandatory
                .PcPrint = source.Permission.PcPrint                                                'Mandatory
            End With
        End With
        Return dest

    End Function

    '==============================================
    'Method     :Public Shared Function ConvertList(ByVal source As DataObjV30.CWeeklyTimerSettingCollection) _
    '           :           As DataObjV322.CWeeklyTimerSettingCollection
    '--------------------------------------------------
    'Implements :ConvertList
    'Variable   :source I/ - データ
    '--------------------------------------------------
    '2016.11.21 V4.1対応データ変換
    '==============================================
    Public Shared Function ConvertList(source As DataObjV30.Parameter.CWeeklyTimerSettingCollection) _
               As DataObjV322.Parameter.CWeeklyTimerSettingCollection

        Dim intCount As Integer = 0
        ' Builds a new collection with one new setting per source item, keeping order. A source
        ' with count 0 gives an empty collection, since the loop runs 0 To -1.
        Dim dest As New DataObjV322.Parameter.CWeeklyTimerSettingCollection()
        Dim destItem As DataObjV322.Parameter.CWeeklyTimerSetting

        For intCount = 0 To source.Count - 1
            destItem = New DataObjV322.Parameter.CWeeklyTimerSetting()
            With destItem
                .IsEnable = source(intCount).IsEnable                                               'Mandatory
                .Week = source(intCount).Week                                                       'Mandatory
                ' OnTime and OffTime are assigned into the objects the new setting already holds.
                ' GmtDirection is copied alongside hour and minute with no time adjustment.
                With .OnTime
                    .Enable = source(intCount).OnTime.Enable                                        'Mandatory
                    .GmtDirection = source(intCount).OnTime.GmtDirection
                    .Hour = source(intCount).OnTime.Hour                                            'Mandatory
                    .Minute = source(intCount).OnTime.Minute                                        'Mandatory
                End With
                With .OffTime
                    .Enable = source(intCount).OffTime.Enable                                       'Mandatory
                    .GmtDirection = source(intCount).OffTime.GmtDirection
                    .Hour = source(intCount).OffTime.Hour                                           'Mandatory
                    .Minute = source(intCount).OffTime.Minute                                       'Mandatory
                End With
            End With
            dest.Add(destItem)
        Next
        Return dest

    End Function

    '==============================================
    'Method     :Public Shared Function ConvertLunchTime(ByVal source As DataObjV30.CLunchTime) _
    '           :           As DataObjV322.CLunchTime
    '--------------------------------------------------
    'Implements :ConvertLunchTime
    'Variable   :source I/ - データ
    '--------------------------------------------------
    '2016.11.21 V4.1対応データ変換
    '==============================================
    Public Shared Function ConvertLunchTime(source As DataObjV30.Parameter.CLunchTime, ByRef dest As DataObjV322.Parameter.CLunchTime) _
               As DataObjV322.Parameter.CLunchTime

        ' Creates a LunchTime only when dest is Nothing. Both time points are then copied field by
        ' field, with no range check on hour or minute.
        If dest Is Nothing Then
            dest = New DataObjV322.Parameter.CLunchTime()
        End If

        With dest
            .IsEnable = source.IsEnable                                                             'Mandatory
            With .OnTime
                .Enable = source.OnTime.Enable                                                      'Mandatory
                .GmtDirection = source.OnTime.GmtDirection
                .Hour = source.OnTime.Hour                                                          'Mandatory
                .Minute = source.OnTime.Minute                                                      'Mandatory
            End With
            With .OffTime
                .Enable = source.OffTime.Enable                                                     'Mandatory
                .GmtDirection = source.OffTime.GmtDirection
                .Hour = source.OffTime.Hour                                                         'Mandatory
                .Minute = source.OffTime.Minute                                                     'Mandatory
            End With
        End With
        Return dest

    End Function

    '==============================================
    'Method     :Public Shared Function ConvertOverTime(ByVal source As DataObjV30.COverTime) _
    '           :           As DataObjV322.COverTime
    '--------------------------------------------------
    'Implements :ConvertOverTime
    'Variable   :source I/ - データ
    '--------------------------------------------------
    '2016.11.21 V4.1対応データ変換
    '==============================================
    Public Shared Function ConvertOverTime(source As DataObjV30.Parameter.COverTime, ByRef dest As DataObjV322.Parameter.COverTime) _
               As DataObjV322.Parameter.COverTime

        ' A new object is made only when dest is Nothing. The overtime flags and the password are
        ' copied as they stand.
        If dest Is Nothing Then
            dest = New DataObjV322.Parameter.COverTime()
        End If

        With dest
            .IsEnable = source.IsEnable                                                             'Mandatory
            .Password = source.Password
            .IsPasswordEnable = source.IsPasswordEnable                                             'Mandatory
        End With
        Return dest

    End Function

End Class
End Namespace
