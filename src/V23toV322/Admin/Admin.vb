' Converts V2.3 admin settings for IP filtering and weekly timers to V3.22 by running every value
' through V4.0. A V23toV40 converter runs first, and its output feeds the matching V40toV322
' converter. The first stage is given Nothing as its destination in every method here, so the V4.0
' object is only a local intermediate. Where a method takes a destination, only the caller's
' destination is handed to the second stage. The two classes share no state, and their methods can
' be called in any order.
Imports DRADEVIO.bt.psa.v2
Imports DRADEVIO.bt.psa.v4.DataObjectV322
Imports DRADEVIO.bt.psa.v4.DataObjectV40

Namespace V23toV322.Admin
#Region "CIPFiltering"
    Public Class CIPFiltering
        ''' <summary>Convert CIPFiltering.</summary>
        ''' <param name="source">Source data.</param>
        ''' <param name="dest">Destination data.</param>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DataObjectV23.Device.AdminSetting.Network.CIPFiltering, ByRef dest As DataObjectV322.Device.AdminSetting.Network.CIPFiltering) As DataObjectV322.Device.AdminSetting.Network.CIPFiltering

            ' Declare variable
            Dim dest322 As DataObjectV322.Device.AdminSetting.Network.CIPFiltering
            Dim Source322 As DataObjectV40.Device.AdminSetting.Network.CIPFiltering

            ' With Nothing as its destination, the first stage supplies the V4.0 object itself,
            ' and the caller's dest is held back for the V3.22 step.
            Source322 = V23toV40.Admin.CIPFiltering.ConvertItem(source, Nothing)

            ' dest is ByRef, so a replacement written back by the second stage through a ByRef
            ' parameter also reaches the caller.
            dest322 = V40toV322.Admin.CIPFiltering.ConvertItem(Source322, dest)

            Return dest322

        End Function


        ''' <summary>
        ''' Unlike ConvertItem, this takes no destination, so the V3.22 address-range object
        ''' returned is whatever the second stage yields.
        ''' </summary>
        Public Shared Function ConvertList(ByVal Source As DataObjectV23.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As DataObjectV322.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            Dim Source322 As DataObjectV40.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            Source322 = V23toV40.Admin.CIPFiltering.ConvertList(Source)
            ConvertList = V40toV322.Admin.CIPFiltering.ConvertList(Source322)

        End Function

    End Class
#End Region
#Region "CWeeklyTimer"
    Public Class CWeeklyTimer

        ''' <summary>Convert CWeeklyTimer.</summary>
        ''' <param name="source">Source data.</param>
        ''' <param name="dest">Destination data.</param>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer, ByRef dest As DataObjectV322.Device.AdminSetting.Permanent.CWeeklyTimer) As DataObjectV322.Device.AdminSetting.Permanent.CWeeklyTimer

            ' Declare variable
            Dim dest322 As DataObjectV322.Device.AdminSetting.Permanent.CWeeklyTimer
            Dim Source322 As DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer

            ' This follows the same two-stage order as CIPFiltering.ConvertItem: the V4.0 timer is
            ' produced without a target and then mapped onto the caller's dest.
            Source322 = V23toV40.Admin.CWeeklyTimer.ConvertItem(source, Nothing)

            dest322 = V40toV322.Admin.CWeeklyTimer.ConvertItem(Source322, dest)

            Return dest322

        End Function


        ''' <summary>
        ''' Timer setting collections go from V2.3 to V4.0 to V3.22 with no destination, so the
        ''' caller gets the collection the second stage returns.
        ''' </summary>
        Public Shared Function ConvertList(ByVal Source As DataObjectV23.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As DataObjectV322.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            Dim Source322 As DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Source322 = V23toV40.Admin.CWeeklyTimer.ConvertList(Source)
            ConvertList = V40toV322.Admin.CWeeklyTimer.ConvertList(Source322)

        End Function
        Public Shared Function ConvertLunchTime(ByVal _source As DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime, ByRef _dest As DataObjectV322.Device.AdminSetting.Permanent.Parameter.CLunchTime) As DataObjectV322.Device.AdminSetting.Permanent.Parameter.CLunchTime

            Dim _source322 As DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime
            Dim _dest322 As DataObjectV322.Device.AdminSetting.Permanent.Parameter.CLunchTime

            _source322 = V23toV40.Admin.CWeeklyTimer.ConvertLunchTime(_source, Nothing)
            ' _source322 holds the V4.0 lunch-time intermediate, and only _dest, passed ByRef, is
            ' offered to the V3.22 converter.
            _dest322 = V40toV322.Admin.CWeeklyTimer.ConvertLunchTime(_source322, _dest)

            Return _dest322

        End Function

        Public Shared Function ConvertOverTime(ByVal _source As DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime, ByRef _dest As DataObjectV322.Device.AdminSetting.Permanent.Parameter.COverTime) As DataObjectV322.Device.AdminSetting.Permanent.Parameter.COverTime

            Dim _source322 As DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime
            Dim _dest322 As DataObjectV322.Device.AdminSetting.Permanent.Parameter.COverTime

            _source322 = V23toV40.Admin.CWeeklyTimer.ConvertOverTime(_source, Nothing)
            ' Overtime takes the same route as lunch time, with the V4.0 object from the first
            ' stage discarded after this call.
            _dest322 = V40toV322.Admin.CWeeklyTimer.ConvertOverTime(_source322, _dest)

            Return _dest322

        End Function

    End Class
#End Region
End Namespace
