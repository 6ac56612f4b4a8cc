' Copies a V40 weekly timer setting into the V32 object of the same shape. ConvertItem fills the
' destination, or creates it if missing. It passes the per-day schedule list to ConvertList and
' the lunch and overtime parts to ConvertLunchTime and ConvertOverTime, and those two reuse the
' destination sub-object they are given when one is present. Values are copied field by field with
' no range checks or translation, so the two models must keep matching member names and types.
Option Strict On
Option Explicit On
Imports DRADEVIO.bt.psa.v3.DataObjectV32

Namespace V40toV32.Admin
    ''' <summary>
    ''' V40→V32のデータ変換をする
    ''' </summary>
    Public Class CWeeklyTimer

        ''' <summary>
        ''' データを変換する
        ''' </summary>
        ''' <param name="source">変換元</param>
        ''' <param name="dest">変換先</param>
        ''' <returns>変換されたデータオブジェクト</returns>
        Public Shared Function ConvertItem(ByVal source As DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer, _
                                                  ByRef dest As v3.DataObjectV32.Device.AdminSetting.Permanent.CWeeklyTimer) _
                                      As v3.DataObjectV32.Device.AdminSetting.Permanent.CWeeklyTimer

            ' dest is ByRef, so an object created here also reaches the caller's variable. source
            ' is read without any check and must not be Nothing.
            If dest Is Nothing Then
                dest = New v3.DataObjectV32.Device.AdminSetting.Permanent.CWeeklyTimer()
            End If
            With dest
                .IsEnable = source.IsEnable

                ' Both branches replace whatever list dest held, so old entries are dropped rather
                ' than merged. An empty source gives an empty V32 collection.
                If 0 = source.WeeklyTimerSettingList.Count Then
                    .WeeklyTimerSettingList = New v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection()
                Else
                    .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
                End If

                ' Passing the LunchTime property ByRef makes VB copy it in and write it back after
                ' the call. An existing LunchTime object is therefore updated in place and a
                ' missing one is created, and the return value is then assigned to the same
                ' property.
                .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)
                .OverTime = ConvertOverTime(source.OverTime, .OverTime)
                ' Permission is not created here, so dest must already hold a Permission object.
                ' Only the fax and PC print flags are carried over.
                With .Permission
                    .FaxPrint = source.Permission.FaxPrint
                    .PcPrint = source.Permission.PcPrint
                End With

            End With

            ' Returns the same reference held in dest, so callers may use either the return value
            ' or the ByRef argument.
            ConvertItem = dest

        End Function

        ''' <summary>
        ''' リスト変換を行う
        ''' </summary>
        ''' <param name="sourceList">変換元</param>
        ''' <returns>変換されたデータオブジェクト</returns>
        Public Shared Function ConvertList(ByVal sourceList As DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) _
                                          As v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            Dim i As Integer = 0
            ' A new collection is built on every call, so the result never shares a list with an
            ' earlier V32 object.
            Dim dest As New v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            Dim Work As v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting

            ' Entries are copied in index order, so position i stays position i. For example,
            ' three source entries give a three-entry result in the same order, and an empty
            ' source skips the loop.
            For i = 0 To sourceList.Count - 1
                Work = New v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting()
                With Work
                    .IsEnable = sourceList(i).IsEnable
                    .Week = sourceList(i).Week

                    ' OnTime and OffTime are written into without being created, so a new
                    ' CWeeklyTimerSetting must already carry both sub-objects.
                    With .OnTime
                        .Enable = sourceList(i).OnTime.Enable
                        .GmtDirection = sourceList(i).OnTime.GmtDirection
                        .Hour = sourceList(i).OnTime.Hour
                        .Minute = sourceList(i).OnTime.Minute
                    End With

                    With .OffTime
                        .Enable = sourceList(i).OffTime.Enable
                        .GmtDirection = sourceList(i).OffTime.GmtDirection
                        .Hour = sourceList(i).OffTime.Hour
                        .Minute = sourceList(i).OffTime.Minute
                    End With

                End With

                dest.Add(Work)

            Next

            ConvertList = dest

        End Function

        ''' <summary>
        ''' 昼休み時間の設定を変換する
        ''' </summary>
        ''' <param name="source">変換元</param>
        ''' <param name="dest">変換先</param>
        ''' <returns>変換されたデータオブジェクト</returns>
        Public Shared Function ConvertLunchTime(ByVal source As DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime, _
                                                      ByRef dest As v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CLunchTime) _
                                             As v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CLunchTime


            ' Follows the same create-if-missing rule as ConvertItem. The on and off times are
            ' copied raw, including GmtDirection, and hour and minute are not validated.
            If dest Is Nothing Then
                dest = New v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.CLunchTime()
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

            ConvertLunchTime = dest

        End Function
        ''' <summary>
        ''' 残業時間の設定を変換する
        ''' </summary>
        ''' <param name="source">変換元</param>
        ''' <param name="dest">変換先</param>
        ''' <returns>変換されたデータオブジェクト</returns>
        Public Shared Function ConvertOverTime(ByVal source As DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime, _
                                                      ByRef dest As v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.COverTime) _
                                             As v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.COverTime


            ' The password and its enable flag are copied together unchanged, so the V32 object
            ' keeps whatever the V40 object held.
            If dest Is Nothing Then
                dest = New v3.DataObjectV32.Device.AdminSetting.Permanent.Parameter.COverTime()
            End If
            With dest
                .IsEnable = source.IsEnable
                .Password = source.Password
                .IsPasswordEnable = source.IsPasswordEnable
            End With

            ConvertOverTime = dest

        End Function

    End Class
End Namespace
