' Converts the weekly timer admin settings from the V322 data model into the V32 one. ConvertItem
' is the entry point: it copies the enable flag and the print permissions itself, and hands the
' schedule list, lunch time and overtime to ConvertList, ConvertLunchTime and ConvertOverTime.
' ConvertItem, ConvertLunchTime and ConvertOverTime take their target ByRef. They create it only
' when it is Nothing and otherwise fill the caller's object in place, so existing target objects
' are reused. ConvertList instead always builds a new collection.
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV32.Common

Namespace V322toV32.Admin
''' <summary>
''' WeeklyTimer機能の変換
''' </summary>
''' <remarks>なし</remarks>
''' <convert_data_log>
''' <convert_data>
'''<ID></ID>
'''<Datetime>v3 -> v4</Datetime>
'''</convert_data>
''' <version>
'''<DONo></DONo>
'''<MIHNo></MIHNo>
'''</version>
''' </convert_data_log>
Public Class CWeeklyTimer
    ''' <summary>
    ''' アイテム単位の変換処理
    ''' </summary>
    ''' <param name="source">現在バージョンのアイテムデータ</param>
    ''' <param name="dest">指定バージョンのアイテムデータ</param>
    ''' <returns>変換後のアイテムデータ</returns>
    ''' <remarks>なし</remarks>
    Public Shared Function ConvertItem(ByVal source As DataObjectV322.Device.AdminSetting.Permanent.CWeeklyTimer, _
                                       ByRef dest As DataObjectV32.Device.AdminSetting.Permanent.CWeeklyTimer) _
                                       As DataObjectV32.Device.AdminSetting.Permanent.CWeeklyTimer
        ' When the caller passes Nothing, the new object is stored back into the caller's variable
        ' through ByRef as well as returned, so either can be used afterwards.
        If dest Is Nothing Then
            dest = New DataObjectV32.Device.AdminSetting.Permanent.CWeeklyTimer
        End If

        With dest
            '有効・無効設定(DeviceSetting)
            .IsEnable = source.IsEnable

            'CollectionBase配下のListの変換
            If source.WeeklyTimerSettingList.Count = 0 Then
                ' Both branches leave dest with a newly built collection, so entries the target
                ' list held before are dropped, and an empty source simply yields an empty list.
                .WeeklyTimerSettingList = New DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection()
            Else
                .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
            End If
            ' The target's current LunchTime is passed in so it is filled in place; a new one is
            ' made only when it is Nothing, and the returned object is assigned back. OverTime
            ' follows the same pattern.
            .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)
            .OverTime = ConvertOverTime(source.OverTime, .OverTime)


            '印刷制限(Parameter)
            With .Permission
                ' Permission is not created here, so dest must already hold a Permission object;
                ' only FaxPrint and PcPrint are carried over.
                .FaxPrint = source.Permission.FaxPrint
                .PcPrint = source.Permission.PcPrint
            End With

        End With

        Return dest
    End Function

    ''' <summary>
    ''' Adds one new setting per source entry in source order, so entry n of the result matches
    ''' entry n of the source; a source Count of 0 gives an empty collection.
    ''' </summary>
    Public Shared Function ConvertList(ByVal sourceList As DataObjectV322.Device.AdminSetting.Permanent. _
                                       Parameter.CWeeklyTimerSettingCollection) _
                                       As DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
        Dim dest As DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
        Dim cnt As Int32 = 0

        '変換先配列の構築
        dest = New DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

        For cnt = 0 To sourceList.Count - 1
            Dim index As New DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
            With index
                .IsEnable = sourceList(cnt).IsEnable()
                .Week = sourceList(cnt).Week()
                ' OnTime and OffTime of the new setting are filled in place, copying Enable,
                ' GmtDirection, Hour and Minute one field at a time.
                With .OnTime
                    .Enable = sourceList(cnt).OnTime.Enable
                    .GmtDirection = sourceList(cnt).OnTime.GmtDirection
                    .Hour = sourceList(cnt).OnTime.Hour
                    .Minute = sourceList(cnt).OnTime.Minute
                End With
                With .OffTime
                    .Enable = sourceList(cnt).OffTime.Enable
                    .GmtDirection = sourceList(cnt).OffTime.GmtDirection
                    .Hour = sourceList(cnt).OffTime.Hour
                    .Minute = sourceList(cnt).OffTime.Minute
                End With
            End With
            dest.Add(index)

        Next cnt

        Return dest
    End Function

    Public Shared Function ConvertLunchTime(ByVal source As DataObjectV322.Device.AdminSetting.Permanent. _
                                            Parameter.CLunchTime, _
                                            ByRef dest As DataObjectV32.Device.AdminSetting.Permanent. _
                                            Parameter.CLunchTime) _
                                            As DataObjectV32.Device.AdminSetting.Permanent.Parameter.CLunchTime
        If dest Is Nothing Then
            dest = New DataObjectV32.Device.AdminSetting.Permanent.Parameter.CLunchTime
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

    Public Shared Function ConvertOverTime(ByVal source As DataObjectV322.Device.AdminSetting.Permanent. _
                                           Parameter.COverTime, _
                                           ByRef dest As DataObjectV32.Device.AdminSetting.Permanent. _
                                           Parameter.COverTime) As DataObjectV32.Device.AdminSetting.Permanent.Parameter.COverTime
        If dest Is Nothing Then
            dest = New DataObjectV32.Device.AdminSetting.Permanent.Parameter.COverTime
        End If

        ' The overtime password is copied as is together with its enable flag.
        With dest
            .IsEnable = source.IsEnable
            .Password = source.Password
            .IsPasswordEnable = source.IsPasswordEnable
        End With

        Return dest
    End Function

End Class
End Namespace
