' Thin wrapper that hands V322 device data and simulated-device data to the same-named shared
' methods of the UnityToUnity V322toV40 CConvertDevice and returns their V40 results unchanged.
Imports DRADEVIO.bt.psa.v4.DataConvertV322.UnityToUnity.V40toV322
Namespace V322toV40
    Public Class CConvertDevice

        'Device情報
        Public Overloads Shared Function DeviceToV40(ByVal _Device As DataObjectV322.CDevice) As DataObjectV40.CDevice
            DeviceToV40 = DataConvertV322.UnityToUnity.V322toV40.CConvertDevice.DeviceToV40(_Device)

        End Function

        '模擬Device情報
        Public Overloads Shared Function DataDataToV40(ByVal _DeviceData As DataObjectV322.Device.CDeviceData) As DataObjectV40.Device.CDeviceData

            ' No mapping is done here; any Nothing handling is up to the called method.
            DataDataToV40 = DataConvertV322.UnityToUnity.V322toV40.CConvertDevice.DataDataToV40(_DeviceData)

        End Function

    End Class
End Namespace
