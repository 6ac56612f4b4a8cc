' Both methods pass the v3.22 device or device data straight to the same-named converter in the
' DataConvertV322 UnityToUnity V322toV30 namespace and return its v3.0 result unchanged, adding no
' logic of their own.
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device
Namespace V322toV30
Public Class CConvertDevice
    Public Shared Function DeviceToV30(ByVal _Device As DRADEVIO.bt.psa.v4.DataObjectV322.CDevice) As DRADEVIO.bt.psa.v3.DataObjectV30.CDevice
        Return DRADEVIO.bt.psa.v4.DataConvertV322.UnityToUnity.V322toV30.CConvertDevice.DeviceToV30(_Device)
    End Function

    Public Shared Function DataDataToV30(ByVal _DeviceData As DRADEVIO.bt.psa.v4.DataObjectV322.Device.CDeviceData) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.CDeviceData
        Return DRADEVIO.bt.psa.v4.DataConvertV322.UnityToUnity.V322toV30.CConvertDevice.DataDataToV30(_DeviceData)
    End Function

End Class
End Namespace
