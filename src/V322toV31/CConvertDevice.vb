' Forwards both calls to the same-named converter under DataConvertV322 and returns its result
' unchanged, so this class adds no conversion logic of its own.
Imports DRADEVIO.bt.psa.v3.DataObjectV31

Namespace V322toV31
Public Class CConvertDevice
    Public Shared  Function DeviceToV31(ByVal _Device As DRADEVIO.bt.psa.v4.DataObjectV322.CDevice ) As DRADEVIO.bt.psa.v3.DataObjectV31.CDevice
        return DRADEVIO.bt.psa.v4.DataConvertV322.UnityToUnity.V322toV31.CConvertDevice.DeviceToV31(_Device)
    End Function

    Public Shared  Function DataDataToV31(ByVal _DeviceData As DRADEVIO.bt.psa.v4.DataObjectV322.Device.CDeviceData ) As DRADEVIO.bt.psa.v3.DataObjectV31.Device.CDeviceData
        return DRADEVIO.bt.psa.v4.DataConvertV322.UnityToUnity.V322toV31.CConvertDevice.DataDataToV31(_DeviceData)
    End Function
End Class
End Namespace
