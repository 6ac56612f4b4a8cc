' Converts a whole V2.3 device, or only its device data, to V3.22 by passing it to the same-named
' method under DataConvertV322.UnityToUnity.V23toV322.CConvertDevice. The results come back
' unchanged, and nothing is kept between calls.
Imports DRADEVIO.bt.psa.v2
Imports DRADEVIO.bt.psa.v4.DataObjectV322
Imports DRADEVIO.bt.psa.v4.DataObjectV40
Namespace V23toV322
    Public Class CConvertDevice

        ''' <summary>Convert CDevice.</summary>
        ''' <param name="_Device">Source CDevice.</param>
        ''' <remarks></remarks>
        Public Shared Function DeviceToV322(ByVal _Device As DataObjectV23.CDevice) As DataObjectV322.CDevice

            DeviceToV322 = DataConvertV322.UnityToUnity.V23toV322.CConvertDevice.DeviceToV322(_Device)

        End Function
        ''' <summary>Converting source to destination.</summary>
        ''' <param name="source">Source data.</param>
        ''' <returns>Returns destination.</returns>
        ''' <remarks>Holds destination.</remarks>

        Public Shared Function DataDataToV322(ByVal source As DataObjectV23.Device.CDeviceData) As DataObjectV322.Device.CDeviceData
            ' Assigning to the function name sets the return value, so the converted data is
            ' returned exactly as the delegate produced it.
            DataDataToV322 = DataConvertV322.UnityToUnity.V23toV322.CConvertDevice.DataDataToV322(source)
        End Function

    End Class
End Namespace
