' Exposes the whole-device and device-data conversions from V34 to V40 by passing each call to the
' same-named methods of DataConvertV34.UnityToUnity.V34toV40.CConvertDevice.
Namespace V34toV40
    Public Class CConvertDevice

        Public Shared Function DeviceToV40( _
        ByVal _Device As DataObjectV34.CDevice) As DataObjectV40.CDevice

            Dim DeviceV40 As DataObjectV40.CDevice
            ' No conversion logic lives here, and the converted object is returned as received.
            DeviceV40 = DataConvertV34.UnityToUnity.V34toV40.CConvertDevice.DeviceToV40(_Device)

            Return DeviceV40
        End Function

        Public Shared Function DataDataToV40( _
        ByVal _DeviceData As DataObjectV34.Device.CDeviceData) As DataObjectV40.Device.CDeviceData

            Dim DeviceDataV40 As DataObjectV40.Device.CDeviceData
            DeviceDataV40 = DataConvertV34.UnityToUnity.V34toV40.CConvertDevice.DataDataToV40(_DeviceData)

            Return DeviceDataV40

        End Function

    End Class
End Namespace
