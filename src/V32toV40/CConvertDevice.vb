' Converts a V32 device object and its device data to their V40 forms. Each shared function hands
' its argument to the same-named method of DataConvertV40.UnityToUnity.V32toV40.CConvertDevice and
' returns that result unchanged.
Imports DRADEVIO.bt.psa.v3.DataObjectV32
Imports DRADEVIO.bt.psa.v4.DataObjectV40

Imports DRADEVIO.bt.psa.v4.DataConvertV40

Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V32toV40

Namespace V32toV40

    Public Class CConvertDevice

        ''' <summary>
        ''' デバイス変換
        ''' </summary>
        Public Shared Function DeviceToV40(ByVal _Device As v3.DataObjectV32.CDevice) As v4.DataObjectV40.CDevice
            Return DataConvertV40.UnityToUnity.V32toV40.CConvertDevice.DeviceToV40(_Device)
        End Function

        ''' <summary>
        ''' デバイス情報を変換
        ''' </summary>
        Public Shared Function DataDataToV40(ByVal source As v3.DataObjectV32.Device.CDeviceData) As v4.DataObjectV40.Device.CDeviceData
            Return DataConvertV40.UnityToUnity.V32toV40.CConvertDevice.DataDataToV40(source)
        End Function
    End Class
End Namespace
