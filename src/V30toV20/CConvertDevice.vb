' Converts a whole V30 device object, or its device data, to V20 by delegating directly to the
' V30toV20 converter in the v3 DataConvertV30 package, with no V23 intermediate step.
Imports DataObjectV30_Dev = DRADEVIO.bt.psa.v3.DataObjectV30.Device
Imports DataObjectV20_Dev = DRADEVIO.bt.psa.v2.DataObject.Device

Namespace V30toV20
    Public Class CConvertDevice

        Public Shared Function DeviceToV20(ByVal _Device As DRADEVIO.bt.psa.v3.DataObjectV30.CDevice) As DRADEVIO.bt.psa.v2.DataObject.CDevice
            Dim dest As DRADEVIO.bt.psa.v2.DataObject.CDevice

            ' The converted device is returned exactly as the delegate produces it.
            dest = DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV20.CConvertDevice.DeviceToV20(_Device)

            Return dest
        End Function

        Public Shared Function DataDataToV20(ByVal source As DataObjectV30_Dev.CDeviceData) As DataObjectV20_Dev.CDeviceData
            Dim dest As DataObjectV20_Dev.CDeviceData
            dest = DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV20.CConvertDevice.DataDataToV20(source)
            Return dest


        End Function


    End Class
End Namespace
