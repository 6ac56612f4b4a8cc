' Exposes V23 to V30 conversion of weekly-timer settings by forwarding each call unchanged to the
' matching method of the DataConvertV30 weekly-timer converter, with no logic or state here. The
' item, lunch-time and over-time methods pass the caller's dest through. The list method builds
' its result from the source alone.
Imports DefV23 = DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting
Imports DefV30 = DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting

Imports ConvV23 = DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V23toV30.Admin.CWeeklyTimer

Namespace V23toV30.Admin
	''' <summary>
	''' CWeeklyTimer ConvertClass
	''' </summary>
	Public Class CWeeklyTimer

		''' <summary>
		''' アイテム変換
		''' </summary>
		''' <param name="source"></param>
		''' <param name="dest"></param>
		''' <returns></returns>
		Public Shared Function ConvertItem(source As DefV23.Permanent.CWeeklyTimer, ByRef dest As DefV30.Permanent.CWeeklyTimer) As DefV30.Permanent.CWeeklyTimer

            ' The arguments and the return value pass through untouched, so the delegate alone
            ' decides how Nothing input is handled.
            Return ConvV23.ConvertItem(source, dest)
		End Function

		''' <summary>
		''' 範囲情報のコレクション変換
		''' </summary>
		''' <param name="source"></param>
		''' <returns></returns>
		Public Shared Function ConvertList(source As DefV23.Permanent.Parameter.CWeeklyTimerSettingCollection) As DefV30.Permanent.Parameter.CWeeklyTimerSettingCollection

            ' No destination collection is supplied, so the returned V30 timer-setting collection
            ' is the only result.
            Return ConvV23.ConvertList(source)
		End Function

		''' <summary>
		''' アイテム変換(CLunchTime)
		''' </summary>
		''' <param name="source"></param>
		''' <param name="dest"></param>
		''' <returns></returns>
		Public Shared Function ConvertLunchTime(source As DefV23.Permanent.Parameter.CLunchTime, ByRef dest As DefV30.Permanent.Parameter.CLunchTime) As DefV30.Permanent.Parameter.CLunchTime

            ' The lunch-time parameter object and the caller's dest are handed over together.
            Return ConvV23.ConvertLunchTime(source, dest)
		End Function

		''' <summary>
		''' アイテム変換(COverTime)
		''' </summary>
		''' <param name="source"></param>
		''' <param name="dest"></param>
		''' <returns></returns>
		Public Shared Function ConvertOverTime(source As DefV23.Permanent.Parameter.COverTime, ByRef dest As DefV30.Permanent.Parameter.COverTime) As DefV30.Permanent.Parameter.COverTime

            ' Over-time conversion follows the same pass-through pattern as lunch time.
            Return ConvV23.ConvertOverTime(source, dest)
		End Function
	End Class
End Namespace
