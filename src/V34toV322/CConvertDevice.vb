' Offers V34-to-V322 conversion of a whole device and of its device data by passing the argument
' straight to the same-named methods of DataConvertV34.UnityToUnity.V34toV322.CConvertDevice and
' returning their result.
Namespace V34toV322
    Public Class CConvertDevice

        Public Shared Function DeviceToV322(ByVal _Device As DRADEVIO.bt.psa.v4.DataObjectV34.CDevice) As DRADEVIO.bt.psa.v4.DataObjectV322.CDevice
            Return DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V34toV322.CConvertDevice.DeviceToV322(_Device)
        End Function

        Public Shared Function DataDataToV322(ByVal _DeviceData As DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.CDeviceData
            Return DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V34toV322.CConvertDevice.DataDataToV322(_DeviceData)
        End Function

    End Class

End Namespace
