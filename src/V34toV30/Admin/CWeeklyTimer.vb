' Copies a V3.4 weekly-timer admin setting into the V3.0 object model, field by field. ConvertItem
' is the entry point: it fills the enable flag, the day list, the lunch and overtime blocks and
' the print permissions. It calls ConvertList, ConvertLunchTime and ConvertOverTime for the nested
' parts, and those can also be called alone. Values are copied as they are, with no range checks
' or unit changes.
Imports DRADEVIO.bt.psa.v3.DataObjectV30
Imports DRADEVIO.bt.psa.v4.DataObjectV34

Namespace V34toV30.Admin
  Public Class CWeeklyTimer
    Public Shared Function ConvertItem(ByVal source As v4.DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer, ByRef dest As v3.DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer) As v3.DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer
      ' dest is ByRef, so a caller that passes Nothing gets the new object back in its own
      ' variable. A caller that passes an existing object has it updated in place, and fields not
      ' mapped here keep their old values.
      If dest Is Nothing Then dest = New v3.DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer
      With dest
        .IsEnable = source.IsEnable
        ' Both branches give a new collection, so any list already in dest is replaced, never
        ' merged. An empty source gives an empty V3.0 collection rather than Nothing.
        If source.WeeklyTimerSettingList.Count = 0 Then
          .WeeklyTimerSettingList = New v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection()
        Else
          .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
        End If
        ' The existing nested object is passed in, so it is updated in place and created only when
        ' it is Nothing. The assignment stores the returned instance back on dest.
        .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)
        .OverTime = ConvertOverTime(source.OverTime, .OverTime)
        ' The two flags are written into the Permission object dest already holds, so
        ' dest.Permission must not be Nothing here.
        With .Permission
          .FaxPrint = source.Permission.FaxPrint
          .PcPrint = source.Permission.PcPrint
        End With
      End With
      Return dest
    End Function

    Public Shared Function ConvertList(ByVal sourceList As v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
      Dim i As Integer = 0
      Dim ReturnList As New v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
      Dim objTimeSetting As v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
      ' Each source entry becomes one new V3.0 setting, added in the same order. For a count of 0
      ' the loop does not run and the collection is returned empty.
      For i = 0 To sourceList.Count - 1
        objTimeSetting = New v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
        With objTimeSetting
          .IsEnable = sourceList.Item(i).IsEnable
          .Week = sourceList.Item(i).Week
          ' This writes into the OnTime and OffTime objects that the newly built setting already
          ' holds, so its constructor has to supply them.
          With .OnTime
            .Enable = sourceList.Item(i).OnTime.Enable
            .GmtDirection = sourceList.Item(i).OnTime.GmtDirection
            .Hour = sourceList.Item(i).OnTime.Hour
            .Minute = sourceList.Item(i).OnTime.Minute
          End With
          With .OffTime
            .Enable = sourceList.Item(i).OffTime.Enable
            .GmtDirection = sourceList.Item(i).OffTime.GmtDirection
            .Hour = sourceList.Item(i).OffTime.Hour
            .Minute = sourceList.Item(i).OffTime.Minute
          End With
        End With
        ReturnList.Add(objTimeSetting)
      Next
      ConvertList = ReturnList
    End Function

    Public Shared Function ConvertLunchTime(ByVal source As v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.CLunchTime, ByRef dest As v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime) As v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime
      If dest Is Nothing Then dest = New v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime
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

    Public Shared Function ConvertOverTime(ByVal source As v4.DataObjectV34.Device.AdminSetting.Permanent.Parameter.COverTime, ByRef dest As v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime) As v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime
      ' It follows the same reuse-or-create pattern as ConvertLunchTime: a passed object is
      ' updated, and Nothing is replaced by a new one.
      If dest Is Nothing Then dest = New v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime
      With dest
        .IsEnable = source.IsEnable
        ' The password is copied exactly as it is, together with its enable flag.
        .Password = source.Password
        .IsPasswordEnable = source.IsPasswordEnable
      End With
      Return dest
    End Function

  End Class
End Namespace
