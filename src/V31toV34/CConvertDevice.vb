' Converts a V31 device object and its device data into V34 form. Each method passes its argument
' to the same-named method of CConvertDevice under the fully qualified
' DataConvertV34.UnityToUnity.V31toV34 namespace and returns that result unchanged.
Namespace V31toV34
    Public Class CConvertDevice
        Public Shared Function DeviceToV34(ByVal _Device As DRADEVIO.bt.psa.v3.DataObjectV31.CDevice) As DRADEVIO.bt.psa.v4.DataObjectV34.CDevice
            Dim objDevice As DRADEVIO.bt.psa.v4.DataObjectV34.CDevice = DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V31toV34.CConvertDevice.DeviceToV34(_Device)
            Return objDevice
        End Function

        Public Shared Function DataDataToV34(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.CDeviceData) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData
            Dim objDeviceData As DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData = DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V31toV34.CConvertDevice.DataDataToV34(source)
            Return objDeviceData
        End Function

    End Class
End Namespace
