' Exposes whole-device and device-data conversion from V23 to V32 under this namespace by
' forwarding each call, unchanged, to the same-named methods of the DataConvertV32 library.
Imports v23 = DRADEVIO.bt.psa.v2.DataObjectV23
Imports v32 = DRADEVIO.bt.psa.v3.DataObjectV32

Namespace V23toV32
Public Class CConvertDevice

    Public Shared Function DeviceToV32(ByVal _Device As v23.CDevice) As v32.CDevice
        Return DRADEVIO.bt.psa.v3.DataConvertV32.UnityToUnity.V23toV32.CConvertDevice.DeviceToV32(_Device)
    End Function


    Public Overloads Shared Function DataDataToV32(ByVal source As v23.Device.CDeviceData) As v32.Device.CDeviceData
        Return DRADEVIO.bt.psa.v3.DataConvertV32.UnityToUnity.V23toV32.CConvertDevice.DataDataToV32(source)
    End Function
End Class
End Namespace
