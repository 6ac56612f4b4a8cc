Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V34toV23
Imports V34 = DRADEVIO.bt.psa.v4.DataObjectV34

Namespace V34toV23
    ''' <summary>
    ''' Each shared function passes its argument unchanged to the same-named function in
    ''' DataConvertV34.UnityToUnity.V34toV23.CConvertDevice and returns that result, adding no logic
    ''' of its own.
    ''' </summary>
    Public Class CConvertDevice
        Public Shared Function DeviceToV23(ByVal _Device As V34.CDevice) As V2.DataObjectV23.CDevice
            ' 変換する。
            DeviceToV23 = DataConvertV34.UnityToUnity.V34toV23.CConvertDevice.DeviceToV23(_Device)
        End Function

        ''' <summary>
        ''' Source is not checked here, so how null or incomplete device data is handled is decided
        ''' by the delegated function.
        ''' </summary>
        Public Shared Function DataDataToV23(ByVal source As V34.Device.CDeviceData) As v2.DataObjectV23.Device.CDeviceData
            'Firmwareバージョンの数値を置き換える。
            DataDataToV23 = DataConvertV34.UnityToUnity.V34toV23.CConvertDevice.DataDataToV23(source)
        End Function


    End Class  ' CConvertDevice
End Namespace
