' Converts a V3.2.2 device object, or its device data, to the V2.0 form. It passes the argument
' straight to the converter of the same name under V4.DataConvertV322 and adds no logic of its
' own.
Imports DataObjectV2 = DRADEVIO.bt.psa.v2.DataObject

Namespace V322toV20
    Public Class CConvertDevice
        Public Overloads Shared Function DeviceToV20( _
            ByVal _Device As DataObjectV322.CDevice _
            ) As DataObjectV2.CDevice

            Return V4.DataConvertV322.UnityToUnity.V322toV20.CConvertDevice.DeviceToV20(_Device)
        End Function
        Public Overloads Shared Function DataDataToV20( _
           ByVal source As DataObjectV322.Device.CDeviceData _
           ) As DataObjectV2.Device.CDeviceData

            Return V4.DataConvertV322.UnityToUnity.V322toV20.CConvertDevice.DataDataToV20(source)
        End Function


    End Class
End Namespace
