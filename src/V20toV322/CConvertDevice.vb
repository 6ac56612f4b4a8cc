' Forwards device conversion from v2.0 to v3.22 to a same-named CConvertDevice class in another
' namespace and returns its result unchanged; nothing is converted here.
Imports V2Data = DRADEVIO.bt.psa.v2.DataObject
Imports V2DataDevice = DRADEVIO.bt.psa.v2.DataObject.Device
Imports V20toV322Convert = DRADEVIO.bt.psa.v4.DataConvertV322.UnityToUnity.V20toV322
Imports V40toV322Data = DRADEVIO.bt.psa.v4.DataObjectV322
Imports V40toV322DataDevice = DRADEVIO.bt.psa.v4.DataObjectV322.Device

Namespace V20toV322
    Public Class CConvertDevice

        ''' <summary>
        ''' Whole-device conversion is delegated entirely, so the result is exactly what the other
        ''' class returns.
        ''' </summary>
        Public Shared Function DeviceToV322(ByVal _Device As V2Data.CDevice) As V40toV322Data.CDevice
            Dim objResult As V40toV322Data.CDevice
            objResult = V20toV322Convert.CConvertDevice.DeviceToV322(_Device)
            Return objResult

        End Function
        ''' <summary>
        '''  デバイス情報をV322へコピーする
        ''' </summary>
        Public Shared Function DataDataToV322(ByVal source As V2DataDevice.CDeviceData) As V40toV322DataDevice.CDeviceData
            Dim Result As V40toV322DataDevice.CDeviceData
            ' Device data goes to the same delegated class, so the outcome for empty or Nothing
            ' input is whatever that class does.
            Result = V20toV322Convert.CConvertDevice.DataDataToV322(source)

            Return Result

        End Function
    End Class
End Namespace
