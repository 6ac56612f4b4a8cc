' Forwards V34-to-V31 conversion of a whole device, or of its device data, to the same-named
' methods in v4.DataConvertV34, adding no logic of its own.
Namespace V34toV31
Public Class CConvertDevice
    Public Shared Function DeviceToV31(ByVal _Device As v4.DataObjectV34.CDevice) As v3.DataObjectV31.CDevice
        Return v4.DataConvertV34.UnityToUnity.V34toV31.CConvertDevice.DeviceToV31(_Device)
    End Function

    Public Shared Function DataDataToV31(ByVal _DeviceData As v4.DataObjectV34.Device.CDeviceData) As v3.DataObjectV31.Device.CDeviceData
        Return v4.DataConvertV34.UnityToUnity.V34toV31.CConvertDevice.DataDataToV31(_DeviceData)
    End Function
End Class
End Namespace
