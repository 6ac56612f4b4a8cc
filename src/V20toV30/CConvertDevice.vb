' Converts a whole v2 device and its device data to their V30 forms by handing each call to the v3
' V20toV30 CConvertDevice, which has the same class and method names.
Namespace V20toV30

    Public Class CConvertDevice
        ''' <summary>
        ''' Version2.0のDeviceVersion3.0のDevice
        ''' </summary>
        ''' <param name="_Device"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function DeviceToV30(ByVal _Device As DRADEVIO.bt.psa.v2.DataObject.CDevice) As DRADEVIO.bt.psa.v3.DataObjectV30.CDevice
            ' The fully qualified name targets the v3 library class, not this one, so the call
            ' does not recurse. No V23 step appears here.
            Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V20toV30.CConvertDevice.DeviceToV30(_Device)
        End Function

        ''' <summary>
        ''' 本体内情報からPDL情報への変換
        ''' </summary>
        ''' <param name="source">STDT_DeviceAddInfo</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function DataDataToV30( _
                              ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.CDeviceData _
                              ) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.CDeviceData
            ' Passes source on unchanged and returns the v3 result as it is.
            Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V20toV30.CConvertDevice.DataDataToV30(source)
        End Function

    End Class

End Namespace
