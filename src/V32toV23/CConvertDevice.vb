' Forwards V32-to-V23 conversion of a whole device or its device data to the same-named
' CConvertDevice in the v3 DataConvertV32 namespace, adding no logic of its own.
Imports DRADEVIO.bt.psa.v2.DataObjectV23
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device
Imports DRADEVIO.bt.psa.v3.DataObjectV32
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device

Namespace V32toV23
    Public Class CConvertDevice
        Public Shared Function DeviceToV23(ByVal _Device As v3.DataObjectV32.CDevice) As v2.DataObjectV23.CDevice
            Dim dev23 As v2.DataObjectV23.CDevice
            ' Delegates the whole conversion and returns the result unchanged.
            dev23 = v3.DataConvertV32.UnityToUnity.V32toV23.CConvertDevice.DeviceToV23(_Device)
            Return dev23
        End Function
        Public Shared Function DataDataToV23(ByVal source As v3.DataObjectV32.Device.CDeviceData) As v2.DataObjectV23.Device.CDeviceData
            ' Same pass-through, here for CDeviceData.
            Dim devicedata As v2.DataObjectV23.Device.CDeviceData = v3.DataConvertV32.UnityToUnity.V32toV23.CConvertDevice.DataDataToV23(source)
            Return devicedata
        End Function

    End Class
End Namespace
