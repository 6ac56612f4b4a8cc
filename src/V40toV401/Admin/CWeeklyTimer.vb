' Converts V40 weekly timer settings into V401. ConvertItem copies the enable flag and permissions
' directly, hands the per-day list to ConvertList, and hands the lunch and overtime blocks to
' ConvertLunchTime and ConvertOverTime. The list is always rebuilt as a new collection, whereas
' LunchTime and OverTime reuse dest's existing objects when present and are created only when
' Nothing. Each helper returns the object it filled, and ConvertItem assigns that back onto dest.
Namespace V40toV401.Admin
    ''' <summary>
    ''' CWeeklyTimer
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CWeeklyTimer
        ''' <summary>
        ''' CWeeklyTimer‚ÌV‚µ‚Çƒ”ƒ‹ƒWƒ‡ƒ“‚ðì¬‚µˆÚs‚³‚¹‚é
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer, _
                                     ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer) _
                                    As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer
            ' dest is ByRef, so a caller passing a Nothing variable receives the new timer in it.
            If (dest Is Nothing) Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer()
            End If
            With dest
                .IsEnable = source.IsEnable
                ' Both branches assign a new collection, so any entries dest held before are
                ' dropped. An empty source yields an empty list rather than Nothing.
                If (source.WeeklyTimerSettingList.Count = 0) Then
                    .WeeklyTimerSettingList = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection()
                Else
                    .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
                End If
                ' dest's current LunchTime is passed ByRef. If it exists it is filled in place and
                ' the same object is assigned back; if it is Nothing, ConvertLunchTime creates
                ' one. OverTime follows the same pattern on the next line.
                .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime)
                .OverTime = ConvertOverTime(source.OverTime, .OverTime)
                ' Permission is not created here, so dest must already hold one.
                With .Permission
                    .FaxPrint = source.Permission.FaxPrint
                    .PcPrint = source.Permission.PcPrint
                End With
            End With
            Return dest
        End Function
        ''' <summary>
        ''' Š—LConst‚ÌWeeklyTimerSettingCollectionACollectionBase‚ðŠg’£‚µ‚½ƒ‰ƒbƒvƒNƒ‰ƒX‚Ì
        ''' ƒRƒs[‚ð好‚Æ‚·‚é£‚©‚ç ƒƒ“ƒo‚É‚ÍCollectionImplementationBase‚É’è‹`‚³‚ê‚Ä‚¢‚é
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) _
                                            As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim i As Integer = 0
            Dim dest As New DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection()
            ' One new CWeeklyTimerSetting is built per source entry, in source order, so index i
            ' of the result matches index i of the source. With Count 0 the loop body never runs.
            For i = 0 To source.Count - 1
                Dim child As New DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting()
                With child
                    .IsEnable = source(i).IsEnable
                    .Week = source(i).Week
                    ' OnTime and OffTime are the new child's own objects, filled field by field.
                    ' GmtDirection is copied unchanged alongside Hour and Minute.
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
                dest.Add(child)
            Next
            Return dest
        End Function
        ''' <summary>
        ''' CLunchTimeŒ^
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        Public Shared Function ConvertLunchTime(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime, _
                                                ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime) _
                                            As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime
            ' Unlike ConvertList, this method and ConvertOverTime fill an existing dest when one
            ' is passed. Any members they do not assign keep their previous values.
            If (dest Is Nothing) Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime()
            End If
            With dest
                .IsEnable = source.IsEnable
                With .OnTime
                    .Enable = source.OnTime.Enable
                    .GmtDirection = source.OnTime.GmtDirection
                    .Hour = source.OnTime.Hour
                    .Minute = source.OnTime.Minute
                End With
                ' OffTime mirrors OnTime: the same four values are copied onto dest's existing
                ' OffTime object.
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
        ''' COverTimeŒ^
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        Public Shared Function ConvertOverTime(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime, _
                                               ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime) _
                                            As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime
            ' Same reuse rule as ConvertLunchTime: an existing dest is filled in place, and a new
            ' one is created only for Nothing.
            If (dest Is Nothing) Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime()
            End If
            With dest
                .IsEnable = source.IsEnable
                ' Password and its enable flag are copied as-is, with no conversion.
                .Password = source.Password
                .IsPasswordEnable = source.IsPasswordEnable
            End With
            Return dest
        End Function
    End Class
End Namespace
