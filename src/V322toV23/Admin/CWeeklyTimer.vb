' Converts weekly timer settings from V3.2.2 to V2.3, including the timer setting collection and
' the lunch time and over time parameters. Each method first converts to V4.0 and then passes that
' result to the matching V40toV23 method. For single objects, the method makes sure a V2.3
' destination exists before the second hop and creates one when dest is Nothing. Because dest is
' ByRef, that new object is left in the caller's variable. The class holds no state.
Option Explicit On
Option Strict On

Imports DRADEVIO.bt.psa.v2

Namespace V322toV23.Admin

#Region " CWeeklyTimer "
    ' ************************************************************************
    '         ClassName            CWeeklyTimer
    '         Create               2007.11.02
    '         Update               2007.11.02
    '         Contents             バージョン変換クラス
    ' *************************************************************************

    Public Class CWeeklyTimer

#Region "ConvertItem"
        ''' <summary>
        ''' システムに関するデータをV3.2.2からV2.3に変換します. 
        ''' </summary>
        ''' <param name="source">V3.2.2のデータコレクション.</param>
        ''' <param name="dest">V2.3のデータコレクション.</param>
        ''' <returns>V2.3のデータコレクション.</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem _
            ( _
                ByVal source As DataObjectV322.Device.AdminSetting.Permanent.CWeeklyTimer, _
                ByRef dest As DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer _
            ) As DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer

            Dim ret As DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer
            Dim fromCopy As DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer
            ' The V4.0 hop receives Nothing as its destination, and its result is used only
            ' through fromCopy.
            Dim toCopy As DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer = Nothing

            fromCopy = V322toV40.Admin.CWeeklyTimer.ConvertItem(source, toCopy)

            ' A missing destination is created before the V2.3 hop, so that hop is always given an
            ' object. The ByRef parameter lets the caller see the new object even if it passed
            ' Nothing.
            If dest Is Nothing Then
                dest = New DataObjectV23.Device.AdminSetting.Permanent.CWeeklyTimer()
            End If
            ' The V2.3 hop receives a dest that is never Nothing, and whatever it returns is
            ' handed back.
            ret = V40toV23.Admin.CWeeklyTimer.ConvertItem(fromCopy, dest)

            Return ret
        End Function
#End Region

#Region "ConvertList"
        ''' <summary>
        ''' システムに関するデータをV3.2.2からV2.3に変換します. 
        ''' </summary>
        ''' <param name="sourceList">V3.2.2のデータコレクション.</param>
        ''' <remarks></remarks>
        Public Shared Function ConvertList _
            ( _
                ByVal sourceList As DataObjectV322.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection _
            ) As DataObjectV23.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection

            Dim from As DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim retList As DataObjectV23.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            ' The setting collection has no destination parameter. The V4.0 list is built first,
            ' and a new V2.3 list is taken from the second hop.
            from = V322toV40.Admin.CWeeklyTimer.ConvertList(sourceList)
            retList = V40toV23.Admin.CWeeklyTimer.ConvertList(from)

            Return retList
        End Function
#End Region

#Region "ConvertLunchType"
        ''' <summary>
        ''' システムに関するデータをV3.2.2からV2.3に変換します. 
        ''' </summary>
        ''' <param name="source">V3.2.2のデータコレクション.</param>
        ''' <param name="dest">V2.3のデータコレクション.</param>
        ''' <returns>V2.3のデータコレクション.</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertLunchTime _
            ( _
                ByVal source As DataObjectV322.Device.AdminSetting.Permanent.Parameter.CLunchTime, _
                ByRef dest As DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime _
            ) As DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime

            Dim ret As DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime
            Dim fromCopy As DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime
            Dim toCopy As DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime = Nothing

            ' Lunch time follows the single-item pattern: convert to V4.0 with no destination,
            ' then convert into a V2.3 object.
            fromCopy = V322toV40.Admin.CWeeklyTimer.ConvertLunchTime(source, toCopy)

            ' For example, a call with dest set to Nothing leaves the caller holding the new
            ' CLunchTime created on the next line, which is also what the V2.3 hop receives.
            If dest Is Nothing Then
                dest = New DataObjectV23.Device.AdminSetting.Permanent.Parameter.CLunchTime()
            End If
            ' The V2.3 hop's result is returned, and this method does not compare it with dest.
            ret = V40toV23.Admin.CWeeklyTimer.ConvertLunchTime(fromCopy, dest)

            Return ret
        End Function
#End Region

#Region "ConvertOverTime"
        ''' <summary>
        ''' システムに関するデータをV3.2.2からV2.3に変換します. 
        ''' </summary>
        ''' <param name="source">V3.2.2のデータコレクション.</param>
        ''' <param name="dest">V2.3のデータコレクション.</param>
        ''' <returns>V2.3のデータコレクション.</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertOverTime _
            ( _
                ByVal source As DataObjectV322.Device.AdminSetting.Permanent.Parameter.COverTime, _
                ByRef dest As DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime _
            ) As DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime

            Dim ret As DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime
            Dim fromCopy As DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime
            Dim toCopy As DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime = Nothing

            ' Over time uses the same two-hop pattern as lunch time.
            fromCopy = V322toV40.Admin.CWeeklyTimer.ConvertOverTime(source, toCopy)

            ' Same guard as above: an existing dest is reused, and only a dest of Nothing is
            ' replaced by a new COverTime.
            If dest Is Nothing Then
                dest = New DataObjectV23.Device.AdminSetting.Permanent.Parameter.COverTime()
            End If
            ' The return value comes from the V2.3 hop, not directly from dest.
            ret = V40toV23.Admin.CWeeklyTimer.ConvertOverTime(fromCopy, dest)

            Return ret
        End Function
#End Region

    End Class
#End Region


End Namespace
