' Forwards whole-device and device-data conversion from V31 to V322 to the same-named
' CConvertDevice in the DataConvertV322.UnityToUnity namespace and returns its result unchanged,
' so both paths share that implementation.
Imports DRADEVIO.bt.psa.v4.DataObjectV322
Imports DRADEVIO.bt.psa.v3.DataObjectV31

Namespace V31toV322
    Public Class CConvertDevice

        Public Shared Function DeviceToV322(ByVal _Device As DRADEVIO.bt.psa.v3.DataObjectV31.CDevice) As DataObjectV322.CDevice
            Return DRADEVIO.bt.psa.v4.DataConvertV322.UnityToUnity.V31toV322.CConvertDevice.DeviceToV322(_Device)
        End Function

        Public Shared Function DataDataToV322(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.CDeviceData) As DataObjectV322.Device.CDeviceData
            Return DRADEVIO.bt.psa.v4.DataConvertV322.UnityToUnity.V31toV322.CConvertDevice.DataDataToV322(source)
        End Function

    End Class
End Namespace
