' Forwards both conversions unchanged to the CConvertDevice class under UnityToUnity.V40toV34 in
' the DataConvertV34 namespace. It passes the argument through and returns that class's result, so
' the device-level conversion logic lives there.
Imports DataObject = DRADEVIO.bt.psa.v4.DataObjectV40
Imports DataObjectV34 = DRADEVIO.bt.psa.v4.DataObjectV34
Imports DataConvertV34 = DRADEVIO.bt.psa.v4.DataConvertV34

Namespace V40toV34
    Public Class CConvertDevice

        Public Shared Function DeviceToV34(ByVal _Device As DataObject.CDevice) As DataObjectV34.CDevice

            Return DataConvertV34.UnityToUnity.V40toV34.CConvertDevice.DeviceToV34(_Device)
        End Function

        Public Shared Function DataDataToV34(ByVal source As DataObject.Device.CDeviceData) As DataObjectV34.Device.CDeviceData

            Return DataConvertV34.UnityToUnity.V40toV34.CConvertDevice.DataDataToV34(source)
        End Function

    End Class
End Namespace
