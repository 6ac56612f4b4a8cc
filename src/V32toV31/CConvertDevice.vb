' Exposes two V32-to-V31 conversions, one for a whole device and one for device data. Each passes
' its argument unchanged to the same-named method of
' DataConvertV32.UnityToUnity.V32toV31.CConvertDevice and returns that result.
Option Strict On
Option Explicit On
Imports DRADEVIO.bt.psa.v3

Namespace V32toV31
    Public Class CConvertDevice
        Public Shared Function DeviceToV31(ByVal _Device As DataObjectV32.CDevice) As DataObjectV31.CDevice
            Return DataConvertV32.UnityToUnity.V32toV31.CConvertDevice.DeviceToV31(_Device)
        End Function
        Public Shared Function DataDataToV31(ByVal _DeviceData As DataObjectV32.Device.CDeviceData) As DataObjectV31.Device.CDeviceData
            Return DataConvertV32.UnityToUnity.V32toV31.CConvertDevice.DataDataToV31(_DeviceData)
        End Function
    End Class
End Namespace
