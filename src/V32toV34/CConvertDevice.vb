' Forwards V32-to-V34 device conversion. Each shared overload passes its V32 argument unchanged to
' the method of the same name on the fully qualified V32toV34 CConvertDevice and returns that
' result: one overload handles a whole device and the other handles device data.
Imports DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V32toV34
Namespace V32toV34
    Public Class CConvertDevice
        Public Overloads Shared Function DeviceToV34(ByVal _Device As DRADEVIO.bt.psa.v3.DataObjectV32.CDevice) As DRADEVIO.bt.psa.v4.DataObjectV34.CDevice
            ' デバイス情報
            DeviceToV34 = DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V32toV34.CConvertDevice.DeviceToV34(_Device)
        End Function
        Public Overloads Shared Function DataDataToV34(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV32.Device.CDeviceData) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData
            DataDataToV34 = DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V32toV34.CConvertDevice.DataDataToV34(source)
        End Function
    End Class
End Namespace
