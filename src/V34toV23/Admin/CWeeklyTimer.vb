' Converts weekly timer settings, their setting list, and the lunch and overtime parameters from
' version 3.4 to version 2.3 through a V34toV30 then V30toV23 chain. Unlike the other converters,
' the item methods allocate the V23 destination themselves when the caller passes Nothing, so the
' final stage always receives an object. Because dest is ByRef, that allocation is visible to the
' caller after the call.
Imports DataObjectV23 = DRADEVIO.bt.psa.v2.DataObjectV23
Imports DataObjectV30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports V401 = DRADEVIO.bt.psa.v4.DataConvertV401

Namespace V34toV23.Admin
	Public Class CWeeklyTimer
		Public Shared Function ConvertItem(ByVal source As DataObjectV34.Device.AdminSetting.Permanent.CWeeklyTimer, _
								   ByRef dest As DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer) As DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer
            Dim dest_v30 As DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer = Nothing
            ' For example, a caller passing Nothing gets a new V23 timer assigned into its
            ' variable here, before any conversion runs. A non-null dest is passed on as given.
            If dest Is Nothing Then
                dest = New DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer()
            End If
            ' The V30 stage still receives a null destination; only the V23 side is pre-allocated.
            Return V401.UnityToUnity.V30toV23.Admin.CWeeklyTimer.ConvertItem(UnityToUnity.V34toV30.Admin.CWeeklyTimer.ConvertItem(source, dest_v30), dest)
		End Function
		''' <summary>
		''' The list conversion has no destination and relies on each stage's return value.
		''' </summary>
		Public Shared Function ConvertList(ByVal sourceList As DataObjectV34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As DataObjectV23.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Return V401.UnityToUnity.V30toV23.Admin.CWeeklyTimer.ConvertList(UnityToUnity.V34toV30.Admin.CWeeklyTimer.ConvertList(sourceList))
		End Function

		Public Shared Function ConvertLunchTime(ByVal source As DataObjectV34.Device.AdminSetting.Permanent.Parameter.CLunchTime, ByRef dest As DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime) As DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime
            Dim dest_v30 As DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime = Nothing
            ' Applies the same allocate-if-Nothing rule as ConvertItem to the lunch time
            ' parameter.
            If dest Is Nothing Then
                dest = New DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime()
            End If
            Return V401.UnityToUnity.V30toV23.Admin.CWeeklyTimer.ConvertLunchTime(V401.UnityToUnity.V34toV30.Admin.CWeeklyTimer.ConvertLunchTime(source, dest_v30), dest)
		End Function
		Public Shared Function ConvertOverTime(ByVal source As DataObjectV34.Device.AdminSetting.Permanent.Parameter.COverTime, ByRef dest As DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime) As DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime
            Dim dest_v30 As DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime = Nothing
            ' Applies the same allocate-if-Nothing rule to the overtime parameter, so the final
            ' stage never gets a null destination.
            If dest Is Nothing Then
                dest = New DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime()
            End If
            Return V401.UnityToUnity.V30toV23.Admin.CWeeklyTimer.ConvertOverTime(V401.UnityToUnity.V34toV30.Admin.CWeeklyTimer.ConvertOverTime(source, dest_v30), dest)
		End Function
	End Class

End Namespace
