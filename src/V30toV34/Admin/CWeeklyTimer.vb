' Converts v3 weekly timer settings into v4 objects. ConvertItem copies the enable flag and the
' permissions itself. It hands the weekly setting list to ConvertList and the lunch and over-time
' parts to ConvertLunchTime and ConvertOverTime. Like ConvertItem, those last two fill the object
' they are given or create one when it is Nothing, and return it.
Imports DRADEVIO.bt.psa.v4.DataConvertV401
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common

Namespace V30toV34.Admin
Public Class CWeeklyTimer

#Region "コンストラクタ・デストラクタ"

#End Region

#Region "パブリックメソッド"

    'インスタンスを生成しない

#End Region

#Region "Dim"
#End Region

#Region "コンバート"


    ''' <summary>
    ''' WeeklyTimerコンバート
    ''' </summary>
    ''' <param name="source"></param>
    ''' <param name="dest"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    '''  2012/08/24　作成 (for SIP)
    '''  2013/01/29  Modify for 曜日指定消える（21-0117-133)
    ''' </history>
    Public Shared Function ConvertItem(ByVal source As v3.DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer, _
                                       ByRef dest As v4.DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer) As v4.DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer

        'Destがnothingなら生成
        If dest Is Nothing Then dest = New v4.DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer()
        With dest
            ' dest is either the caller's object or the one just created, and the caller's ByRef
            ' variable holds it in both cases.
            .IsEnable = source.IsEnable

            'Modify 2013/01/29 for 曜日指定消える（21-0117-133)
            If source.WeeklyTimerSettingList.Count = 0 Then
                ' The list is always replaced, never merged. An empty source gives a fresh empty
                ' collection, otherwise ConvertList builds a new one, so entries previously held
                ' by dest are dropped either way.
                .WeeklyTimerSettingList = New v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection()
            Else
                .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
            End If
            ' dest's own LunchTime and OverTime are handed over ByRef. An existing object is
            ' filled in place and a missing one is created, and assigning the result back keeps
            ' the property pointing at the filled object.
            .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)
            .OverTime = ConvertOverTime(source.OverTime, .OverTime)

            ' Permission has no Nothing check, so dest must already hold a Permission object; only
            ' the fax and PC print values are copied.
            With .Permission
                .FaxPrint = source.Permission.FaxPrint
                .PcPrint = source.Permission.PcPrint
            End With


            ' Returns the same object dest refers to after conversion.
            Return dest

        End With

    End Function


    ''' <summary>
    ''' WeekryTimerリストコンバート
    ''' </summary>
    ''' <param name="objV20WeeklyTimerSettingCollection"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    '''  2011/12/19　作成(for SIP)
    ''' </history>
    Public Shared Function ConvertList(ByVal objV20WeeklyTimerSettingCollection As v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
        ' A new v4 item is created for each source entry, so the result matches the source in
        ' count and order and shares no objects with it.
        Dim objV23WeeklyTimerSetting As v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
        Dim i As Integer = 0

        Dim objV23WeeklyTimerSettingCollection As New v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection()

        For i = 0 To objV20WeeklyTimerSettingCollection.Count - 1
            objV23WeeklyTimerSetting = New v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting()
            With objV23WeeklyTimerSetting
                .IsEnable = objV20WeeklyTimerSettingCollection(i).IsEnable
                .Week = objV20WeeklyTimerSettingCollection(i).Week
                ' On and off times copy their enable flag, GMT direction, hour and minute
                ' unchanged, with no range check on hour or minute.
                With .OnTime
                    .Enable = objV20WeeklyTimerSettingCollection(i).OnTime.Enable
                    .GmtDirection = objV20WeeklyTimerSettingCollection(i).OnTime.GmtDirection
                    .Hour = objV20WeeklyTimerSettingCollection(i).OnTime.Hour
                    .Minute = objV20WeeklyTimerSettingCollection(i).OnTime.Minute
                End With
                With .OffTime
                    .Enable = objV20WeeklyTimerSettingCollection(i).OffTime.Enable
                    .GmtDirection = objV20WeeklyTimerSettingCollection(i).OffTime.GmtDirection
                    .Hour = objV20WeeklyTimerSettingCollection(i).OffTime.Hour
                    .Minute = objV20WeeklyTimerSettingCollection(i).OffTime.Minute
                End With
            End With

            objV23WeeklyTimerSettingCollection.Add(objV23WeeklyTimerSetting)
        Next
        Return objV23WeeklyTimerSettingCollection
    End Function

    ''' <summary>
    ''' LunchTimeコンバート
    ''' </summary>
    ''' <param name="objV20LunchTime"></param>
    ''' <param name="objV23LunchTime"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    '''  2011/12/19　作成(for SIP)
    ''' </history>
    Public Shared Function ConvertLunchTime(ByVal objV20LunchTime As v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime, ByRef objV23LunchTime As v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CLunchTime) As v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CLunchTime
        ' Creates the target only when it is Nothing. Because the parameter is ByRef, the caller's
        ' variable receives the new object too.
        If objV23LunchTime Is Nothing Then
            objV23LunchTime = New v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CLunchTime()
        End If

        With objV23LunchTime
            .IsEnable = objV20LunchTime.IsEnable
            ' OnTime and OffTime are written without a Nothing check, so an existing target must
            ' already hold both.
            With .OnTime
                .Enable = objV20LunchTime.OnTime.Enable
                .GmtDirection = objV20LunchTime.OnTime.GmtDirection
                .Hour = objV20LunchTime.OnTime.Hour
                .Minute = objV20LunchTime.OnTime.Minute
            End With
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
    ''' Over Timeコンバート
    ''' </summary>
    ''' <param name="objV20OverTime"></param>
    ''' <param name="objV23OverTime"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    '''  2011/12/19　作成(for SIP)
    ''' </history>
    Public Shared Function ConvertOverTime(ByVal objV20OverTime As v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime, ByRef objV23OverTime As v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.COverTime) As v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.COverTime
        ' Same Nothing handling as ConvertLunchTime: the caller's object is reused when present,
        ' and a new one is created and passed back otherwise.
        If objV23OverTime Is Nothing Then
            objV23OverTime = New v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.COverTime()
        End If

        With objV23OverTime
            .IsEnable = objV20OverTime.IsEnable
            ' The password is copied unchanged, independent of IsPasswordEnable, so the value
            ' carries over even when the password is disabled.
            .Password = objV20OverTime.Password
            .IsPasswordEnable = objV20OverTime.IsPasswordEnable
        End With
        Return objV23OverTime
    End Function
#End Region

End Class
End Namespace
