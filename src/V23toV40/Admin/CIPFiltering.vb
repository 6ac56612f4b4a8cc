' Converts IP filtering settings from V2.3 to V4.0 in two steps, V2.3 to V3.0 and then V3.0 to
' V4.0. Each step is delegated to the existing converter of the same name. Both methods keep the
' intermediate V3.0 object local and return the result of the second step.
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.Parameter
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network.Parameter
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Network
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Network.Parameter

Namespace V23toV40.Admin
    Public Class CIPFiltering
        ''' <summary>
        ''' Nothing is passed as the first step's destination, so the caller's dest is only ever
        ''' offered to the second step. The value returned is that step's result.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.CIPFiltering, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Network.CIPFiltering) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Network.CIPFiltering
            '変換先作成
            Dim retV30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network.CIPFiltering = Nothing
            Dim retV40 As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Network.CIPFiltering = Nothing

            'V2.3 -> V3
            retV30 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Admin.CIPFiltering.ConvertItem(source, Nothing)

            'V3 -> V4
            retV40 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Admin.CIPFiltering.ConvertItem(retV30, dest)


            Return retV40
        End Function

        ''' <summary>
        ''' Address ranges take the same two-step path but without a destination argument, so the
        ''' V4.0 range object comes entirely from the second converter.
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            '変換先作成
            Dim retV30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            Dim retV40 As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            'V2.3 -> V3
            retV30 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Admin.CIPFiltering.ConvertList(source)
            'V3 -> V4
            retV40 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Admin.CIPFiltering.ConvertList(retV30)

            Return retV40
        End Function

    End Class
End Namespace
