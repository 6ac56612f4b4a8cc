' Converts V4.0.1 IP filtering settings and filtering address ranges to V2.3 by passing each
' through the V4.0.1-to-V3.0 converter and then the V3.0-to-V2.3 converter.
Namespace V401toV23.Admin
    Public Class CIPFiltering

        Public Shared Function ConvertItem _
            (ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.CIPFiltering _
            , ByRef dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.CIPFiltering _
            ) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.CIPFiltering

            Dim value As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network.CIPFiltering
            ' The V3.0 stage gets Nothing as destination, and the caller's dest goes only to the
            ' V2.3 stage. Unlike CWeeklyTimer, no destination is created here when dest is
            ' Nothing.
            value = V401toV30.Admin.CIPFiltering.ConvertItem(source, Nothing)

            Return V30toV23.Admin.CIPFiltering.ConvertItem(value, dest)

        End Function

        ''' <summary>
        '''  FilteringAddressRangeのコレクション変換処理
        ''' </summary>
        ''' <param name="sourceList">入力元のコレクション</param>
        ''' <returns>変換されたコレクション</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList _
            (ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.Parameter.CFilteringAddressRange _
            ) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            Dim value As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            ' Address ranges take no destination, so the V3.0 result is handed straight on.
            value = V401toV30.Admin.CIPFiltering.ConvertList(sourceList)
            Return V30toV23.Admin.CIPFiltering.ConvertList(value)

        End Function

    End Class
End Namespace
