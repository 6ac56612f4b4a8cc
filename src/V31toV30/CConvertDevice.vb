Imports DRADEVIO.bt.psa.v3


Namespace V31toV30
    ''' <summary>
    ''' <para>ConvertDevice
    ''' íïÏ·')`</para>
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CConvertDevice

        ''' <summary>
        ''' <para>&DeviceToV30$
    ''' fobNXf[^ð³íªÆµÄÔ·B
    ''' 
    ''' êíÌV.Oê:V3.1JV.v:V3.0
    ''' </summary>
    ''' <param name="_Device">&lt;Param name="_device"&gt;"V3.1JfoCX</param>
    ''' <returns>&lt;Param name="_device"&gt;"V3.0Ìf[^</returns>
    ''' <remarks></remarks>
        Public Shared Function DeviceToV30(ByVal _Device As DataObjectV31.CDevice) As DataObjectV30.CDevice
            ' Whole-device conversion from V3.1 to V3.0 is the v3 implementation. This entry point
            ' adds no steps before or after it.
            Return DRADEVIO.bt.psa.v3.DataConvertV31.UnityToUnity.V31toV30.CConvertDevice.DeviceToV30(_Device)
        End Function

        ''' <summary>
        ''' <para>DataDataToV30
    ''' 
    ''' zXg»×êæðå«ÉµÄf[^æ¾AÝèÌtê
    ''' VXeÉÄÛçÌæêÉ¢Ä©à©µêÈ¢
    ''' tªÇÌ³êÅ{änA{änÅ{TOñAãñÌ\½V.7ÌåH')`</para>
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function DataDataToV30(ByVal source As DataObjectV31.Device.CDeviceData) As DataObjectV30.Device.CDeviceData
            ' Converts only the CDeviceData part, using the same v3 CConvertDevice class that
            ' DeviceToV30 calls.
            Return DRADEVIO.bt.psa.v3.DataConvertV31.UnityToUnity.V31toV30.CConvertDevice.DataDataToV30(source)
        End Function

    End Class
End Namespace
