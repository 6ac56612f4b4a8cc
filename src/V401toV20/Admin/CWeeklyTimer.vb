' Converts the weekly timer energy-saving settings, with their lunch time, overtime and timer
' setting list, from DataObjectV401 objects to DataObject objects. Every method runs the same
' three stages, V401toV30, V30toV23 and V23toV20, and only the last stage touches the caller's
' object. The single-object methods create dest when it is Nothing before that last stage, so the
' final converter always gets an existing object to fill.
Imports DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity
Imports DataObject = DRADEVIO.bt.psa.v2.DataObject
Imports DataObjectV23 = DRADEVIO.bt.psa.v2.DataObjectV23
Imports DataObjectV30 = DRADEVIO.bt.psa.v3.DataObjectV30

Namespace V401toV20.Admin
    ''' <summary>
    '''  省エネ設定>設定変更を変換するクラスです。
    ''' </summary>
    Public Class CWeeklyTimer

#Region "Methods"
        ''' <summary>
        ''' 省エネ設定>設定変更の変換を行います。
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer, ByRef dest As DataObject.Device.AdminSetting.Permanent.CWeeklyTimer) As DataObject.Device.AdminSetting.Permanent.CWeeklyTimer
            Dim tmp_v30 As DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer = V401toV30.Admin.CWeeklyTimer.ConvertItem(source, Nothing)
            Dim tmp_v20 As DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer = V30toV23.Admin.CWeeklyTimer.ConvertItem(tmp_v30, Nothing)
            ' Created only after both intermediate conversions succeed; because dest is ByRef, the
            ' caller's variable also receives the new object.
            If dest Is Nothing Then dest = New DataObject.Device.AdminSetting.Permanent.CWeeklyTimer
            Return V23toV20.Admin.CWeeklyTimer.ConvertItem(tmp_v20, dest)
        End Function

        Public Shared Function ConvertList(ByVal sourceList As DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As DataObject.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            ' The list is converted as a whole at each stage rather than item by item, so the
            ' result is a new collection built by the last stage.
            Dim tmp_v20 As DataObjectV23.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection = V30toV23.Admin.CWeeklyTimer.ConvertList(V401toV30.Admin.CWeeklyTimer.ConvertList(sourceList))

            Return V23toV20.Admin.CWeeklyTimer.ConvertList(tmp_v20)

        End Function

        ''' <summary>
        ''' 省エネ設定>設定変更 > ランチタイムの変換を行います。
        ''' </summary>
        Public Shared Function ConvertLunchTime(ByVal source As DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime, ByRef dest As DataObject.Device.AdminSetting.Permanent.Parameter.CLunchTime) As DataObject.Device.AdminSetting.Permanent.Parameter.CLunchTime

            Dim tmp_v30 As DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime = V401toV30.Admin.CWeeklyTimer.ConvertLunchTime(source, Nothing)
            Dim tmp_v20 As DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime = V30toV23.Admin.CWeeklyTimer.ConvertLunchTime(tmp_v30, Nothing)

            ' Same rule as ConvertItem: a Nothing dest is replaced here, and the ByRef parameter
            ' passes the new lunch time object back to the caller.
            If dest Is Nothing Then
                dest = New DataObject.Device.AdminSetting.Permanent.Parameter.CLunchTime
            End If

            Return V23toV20.Admin.CWeeklyTimer.ConvertLunchTime(tmp_v20, dest)

        End Function

        ''' <summary>
        ''' 省エネ設定>設定変更 > オーバータイムの変換を行います。
        ''' </summary>
        Public Shared Function ConvertOverTime(ByVal source As DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime, ByRef dest As DataObject.Device.AdminSetting.Permanent.Parameter.COverTime) As DataObject.Device.AdminSetting.Permanent.Parameter.COverTime

            Dim tmp_v30 As DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime = V401toV30.Admin.CWeeklyTimer.ConvertOverTime(source, Nothing)
            Dim tmp_v20 As DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime = V30toV23.Admin.CWeeklyTimer.ConvertOverTime(tmp_v30, Nothing)

            ' Same rule as ConvertItem: a Nothing dest is replaced here, and the ByRef parameter
            ' passes the new overtime object back to the caller.
            If dest Is Nothing Then
                dest = New DataObject.Device.AdminSetting.Permanent.Parameter.COverTime
            End If

            Return V23toV20.Admin.CWeeklyTimer.ConvertOverTime(tmp_v20, dest)

        End Function

#End Region

    End Class

End Namespace
