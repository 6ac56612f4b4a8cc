' Forwards both V40-to-V30 device conversions to the converter in the
' v4.DataConvertV40.UnityToUnity.V40toV30 namespace and returns its result unchanged, adding no
' logic of its own.
Imports DRADEVIO.bt.psa.v3

Namespace V40toV30
    Public Class CConvertDevice
        Public Shared Function DeviceToV30(ByVal _Device As DataObjectV40.CDevice) As DataObjectV30.CDevice
            Return v4.DataConvertV40.UnityToUnity.V40toV30.CConvertDevice.DeviceToV30(_Device)
        End Function

        Public Shared Function DataDataToV30(ByVal _DeviceData As DataObjectV40.Device.CDeviceData) As DataObjectV30.Device.CDeviceData
            Return v4.DataConvertV40.UnityToUnity.V40toV30.CConvertDevice.DataDataToV30(_DeviceData)
        End Function
    End Class
End Namespace
