Namespace V40toV20
    ''' <summary>
    ''' Pass-through to the DataConvertV40 converter of the same name, so callers in the
    ''' DataConvertV401 namespace get the same V20 results.
    ''' </summary>
    Public Class CConvertDevice

        ''' <summary>
        ''' The whole-device conversion to V20 is done entirely by DataConvertV40. Nothing here
        ''' changes the input or the result.
        ''' </summary>
        Public Shared Function DeviceToV20(ByVal _Device As DRADEVIO.bt.psa.v4.DataObjectV40.CDevice) As DRADEVIO.bt.psa.v2.DataObject.CDevice

            '============================================
            'Purpose  :NONE(Class definitions have no thread.)
            '          
            'Parameter:_Device Namespace DRADEVIO.bt.psa.v4.DataObjectV40.CDevice Class     
            '
            'Return   :Namespace DRADEVIO.bt.psa.v2.DataObject.CDevice Class
            '
            'Discript :zero
            '============================================

            Return DRADEVIO.bt.psa.v4.DataConvertV40.UnityToUnity.V40toV20.CConvertDevice.DeviceToV20(_Device)

        End Function

        ''' <summary>
        ''' Device data is passed through the same way, with no added steps.
        ''' </summary>
        Public Shared Function DataDataToV20(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV40.Device.CDeviceData) As DRADEVIO.bt.psa.v2.DataObject.Device.CDeviceData

            '============================================
            'Purpose  :NONE(Class definitions have no thread.)
            '          
            'Parameter:source Namespace DRADEVIO.bt.psa.v4.DataObjectV40.Device.CDeviceData Class     
            '
            'Return   :Namespace DRADEVIO.bt.psa.v2.DataObject.Device.CDeviceData Class
            '
            'Discript :zero
            '============================================

            Return DRADEVIO.bt.psa.v4.DataConvertV40.UnityToUnity.V40toV20.CConvertDevice.DataDataToV20(source)

        End Function

    End Class

End Namespace
