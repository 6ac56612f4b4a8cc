' Thin entry points that pass a whole v3 device, or its device data, to the same-named methods of
' DataConvertV322.UnityToUnity.V32toV322.CConvertDevice and return their result unchanged.
Namespace V32toV322
    Public Class CConvertDevice
        Public Shared Function DeviceToV322(ByVal _Device As v3.DataObjectV32.CDevice) As v4.DataObjectV322.CDevice
            Dim retDevice As v4.DataObjectV322.CDevice = DataConvertV322.UnityToUnity.V32toV322.CConvertDevice.DeviceToV322(_Device)
            Return retDevice
        End Function

        Public Shared Function DataDataToV322(ByVal source As v3.DataObjectV32.Device.CDeviceData) As v4.DataObjectV322.Device.CDeviceData
            Dim retDeviceData As v4.DataObjectV322.Device.CDeviceData = DataConvertV322.UnityToUnity.V32toV322.CConvertDevice.DataDataToV322(source)
            Return retDeviceData
        End Function
    End Class
End Namespace
