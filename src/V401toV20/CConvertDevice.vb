' Converts V4.0.1 device objects to V2.0 in two ways. The device summary is copied property by
' property in one step. Device data passes through the V4.0.1-to-V3.0 and V3.0-to-V2.3 converters,
' and a last V2.3-to-V2.0 stage produces the result.
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device
Namespace V401toV20
    Public Class CConvertDevice

        ''' <summary>
        ''' V4.0.1からV2.0の"CDevice"オブジェクトへ変換
        ''' </summary>
        ''' <param name="_Device"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function DeviceToV20(ByVal _Device As DRADEVIO.bt.psa.v4.DataObjectV401.CDevice) As DRADEVIO.bt.psa.v2.DataObject.CDevice
            ' Six identifying properties are copied across directly, with no intermediate version;
            ' any other V2.0 property keeps whatever its constructor gives it.
            Dim prpRet As New DRADEVIO.bt.psa.v2.DataObject.CDevice
            prpRet.FWVersion = _Device.FWVersion
            prpRet.HostAddress = _Device.HostAddress
            prpRet.MacAddress = _Device.MacAddress
            prpRet.ModelName = _Device.ModelName
            prpRet.SysName = _Device.SysName
            prpRet.SysObjectId = _Device.SysObjectId

            Return prpRet

        End Function

        Public Shared Function DataDataToV20(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.CDeviceData) _
            As DRADEVIO.bt.psa.v2.DataObject.Device.CDeviceData

            Dim value As DRADEVIO.bt.psa.v2.DataObjectV23.Device.CDeviceData

            value = V30toV23.CConvertDevice.DataDataToV23(V401toV30.CConvertDevice.DataDataToV30(source))

            Return DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.CConvertDevice.DataDataToV23(value)

        End Function
    End Class
End Namespace
