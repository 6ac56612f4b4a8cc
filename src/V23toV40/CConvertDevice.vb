' Converts a whole V2.3 device, or its device data, to the V4.0 model. Unlike the other converters
' here, both methods delegate in one call to the V23toV40 converter in the DataConvertV40 library
' rather than passing through a V3.0 intermediate.
Imports DRADEVIO.bt.psa.v2.DataObjectV23
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth

Imports DRADEVIO.bt.psa.v4.DataObjectV40
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth


Namespace V23toV40
Public Class CConvertDevice
    ''' <summary>V2.3 のデバイスをV4へ変換する</summary>
    ''' <param name="_Device">V2.3 デバイス</param>
    ''' <returns>V4 デバイス</returns>
    Public Shared Function DeviceToV40(ByVal _Device As DRADEVIO.bt.psa.v2.DataObjectV23.CDevice) As DRADEVIO.bt.psa.v4.DataObjectV40.CDevice
        '変更なし
        Return DRADEVIO.bt.psa.v4.DataConvertV40.UnityToUnity.V23toV40.CConvertDevice.DeviceToV40(_Device)

    End Function

    ''' <summary>DeviceDataをV4へ変換するメソッド</summary>
    ''' <param name="source">DeviceDataV23</param>
    ''' <returns>DeviceDataV40</returns>
    Public Shared Function DataDataToV40(ByVal source As DRADEVIO.bt.psa.v2.DataObjectV23.Device.CDeviceData) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.CDeviceData

        ' The converted device data is returned as produced, with no further processing here.
        Return DRADEVIO.bt.psa.v4.DataConvertV40.UnityToUnity.V23toV40.CConvertDevice.DataDataToV40(source)

    End Function
End Class
End Namespace
