' Converts two version 3.1 administrator settings to version 3.0: IP filtering and the weekly
' timer. Each method passes its arguments unchanged to the same-named method of the matching class
' under DataConvertV31.UnityToUnity.V31toV30.Admin and returns that result. All field mapping
' therefore happens in that library. Methods with a ByRef dest pass the reference on, so a
' destination created by the library reaches the caller.
Imports System
Imports DRADEVIO.bt.psa.v3

Namespace V31toV30.Admin
#Region "ÌuÂIuWFNg"
    ''' <summary>
    ''' <para>GetIPFiltering
    ''' </para>
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CIPFiltering

        ''' <summary>
        ''' <para>&Convert</para>
        ''' </summary>
        ''' <param name="source">&lt;Param name="source"&gt;</param>
        ''' <param name="dest">&lt;Param name="dest"&gt;</param>
        ''' <returns>
        ''' </returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem( _
         ByVal source As DataObjectV31.Device.AdminSetting.Network.CIPFiltering, _
         ByRef dest As DataObjectV30.Device.AdminSetting.Network.CIPFiltering _
        ) As DataObjectV30.Device.AdminSetting.Network.CIPFiltering
            ' Converts one IP-filtering setting. dest is passed ByRef, so the caller's variable
            ' shows any object the library assigns.
            Return DRADEVIO.bt.psa.v3.DataConvertV31.UnityToUnity.V31toV30.Admin.CIPFiltering.ConvertItem(source, dest)
        End Function

        ''' <summary>
        ''' <para>&ConvertList</para>
        ''' </summary>
        ''' <param name="sourceList">&lt;Param name="sourceList"&gt;</param>
        ''' <returns>
        ''' </returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList( _
         ByVal sourceList As DataObjectV31.Device.AdminSetting.Network.Parameter.CFilteringAddressRange _
        ) As DataObjectV30.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            ' Both the argument and the result are single CFilteringAddressRange objects, and the
            ' library method decides how the range is converted.
            Return DRADEVIO.bt.psa.v3.DataConvertV31.UnityToUnity.V31toV30.Admin.CIPFiltering.ConvertList(sourceList)
        End Function

    End Class
#End Region

#Region "GWXÂIuWFNg"
    ''' <summary>
    ''' <para>GetWeeklyTimer
    ''' GWXÝèûl')`</para>
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CWeeklyTimer

        ''' <summary>
        ''' <para>&ConvertItem</para>
        ''' </summary>
        ''' <param name="source">&lt;Param name="source"&gt;KbGWXÂÝèp[^IuWFNg</param>
        ''' <param name="dest">&lt;Param name="dest"&gt;¬æGWXÂÝèp[^IuWFNg
        ''' </param>
        ''' <returns>¬ãÌV3.0GWXÝè')`</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem( _
         ByVal source As DataObjectV31.Device.AdminSetting.Permanent.CWeeklyTimer, _
         ByRef dest As DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer _
        ) As DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer
            ' Converts one weekly-timer setting through the library, with the same ByRef handling
            ' of dest.
            Return DRADEVIO.bt.psa.v3.DataConvertV31.UnityToUnity.V31toV30.Admin.CWeeklyTimer.ConvertItem(source, dest)
        End Function

        ''' <summary>
        ''' <para>');Ú[œxstOÌVXV
    ''' GWXÝèª·ÉÄÌGWXÝèÌuÚ[œxstOÌ³»LcÆÈéæ¤V^XVÛÌ¯')`</para>
        ''' </summary>
        ''' <param name="sourceList">');Kb
    ''' (n'VVXeÌGWXÂÝèp[^Xg')`</param>
        ''' <returns>');¬ãÌVXeÆi[·éãÌGWXÂÝèp[^Xg')`</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList( _
         ByVal sourceList As DataObjectV31.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection _
        ) As DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            ' Hands the whole timer-setting collection to the library, which returns a V3.0
            ' collection; nothing is copied here.
            Return DRADEVIO.bt.psa.v3.DataConvertV31.UnityToUnity.V31toV30.Admin.CWeeklyTimer.ConvertList(sourceList)
        End Function

        ''' <summary>
        ''' <para>GˆŒvÝèÉæè»ÝÝè³êÄ¢éGˆŒvÝèðÙÔ·</para>
        ''' </summary>
        ''' <returns>GˆŒvÝèðÙÔ·</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertLunchTime( _
         ByVal source As DataObjectV31.Device.AdminSetting.Permanent.Parameter.CLunchTime, _
         ByRef dest As DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime _
        ) As DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime
            ' Converts the lunch-time part of a weekly timer; dest is ByRef and passed on as it
            ' is.
            Return DRADEVIO.bt.psa.v3.DataConvertV31.UnityToUnity.V31toV30.Admin.CWeeklyTimer.ConvertLunchTime(source, dest)
        End Function

        ''' <summary>
        ''' <para>XÖßélÝèðÙÔ·</para>
        ''' </summary>
        ''' <returns>XÖßélÝèðÙÔ·</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertOverTime( _
         ByVal source As DataObjectV31.Device.AdminSetting.Permanent.Parameter.COverTime, _
         ByRef dest As DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime _
        ) As DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime
            ' Converts the overtime part in the same way, leaving the field mapping to the
            ' library.
            Return DRADEVIO.bt.psa.v3.DataConvertV31.UnityToUnity.V31toV30.Admin.CWeeklyTimer.ConvertOverTime(source, dest)
        End Function


    End Class
#End Region

End Namespace
