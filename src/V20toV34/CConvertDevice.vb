Imports DRADEVIO.bt.psa.v4.DataObjectV34
Imports DRADEVIO.bt.psa.v2.DataObject

Namespace V20toV34
    ''' <summary>
    ''' Device conversion is not chained through the intermediate versions here. Both methods hand
    ''' the V2 object straight to the V20-to-V34 converter in the DataConvertV34 namespace and
    ''' return its result.
    ''' </summary>
    Public Class CConvertDevice

        ''' <summary>
        ''' Convert V20 Device to V34 Device
        ''' </summary>
        ''' <param name="_Device"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function DeviceToV34(ByVal _Device As DRADEVIO.bt.psa.v2.DataObject.CDevice) As DRADEVIO.bt.psa.v4.DataObjectV34.CDevice
            Return DataConvertV34.UnityToUnity.V20toV34.CConvertDevice.DeviceToV34(_Device)
        End Function

        ''' <summary>
        ''' Convert V20 Device Data to V34 Device Data
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function DataDataToV34(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.CDeviceData) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData
            Return DataConvertV34.UnityToUnity.V20toV34.CConvertDevice.DataDataToV34(source)
        End Function

    End Class
End Namespace
