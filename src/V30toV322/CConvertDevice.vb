Imports DataObjV30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports DataObjV322 = DRADEVIO.bt.psa.v4.DataObjectV322

Namespace V30toV322
''' <summary>
''' Entry point in the V401 namespace that hands the actual conversion to the V322 converter.
''' </summary>
Public Class CConvertDevice

    '==============================================
    'Method     :Public Shared Function DeviceToV322(ByVal _Device As DataObjV30.CDevice) As DataObjV322.CDevice
    '--------------------------------------------------
    'Implements :パラメータ
    'Variable   :_Device   I/ -   パラメータ
    '--------------------------------------------------
    '2016.11.21 V4.1対応データ変換
    '==============================================
    Public Shared Function DeviceToV322(ByVal _Device As DataObjV30.CDevice) As DataObjV322.CDevice
        ' The namespace-qualified name is needed here. This class is also called CConvertDevice,
        ' so an unqualified call would resolve to this method and recurse.
        Return v4.DataConvertV322.UnityToUnity.V30toV322.CConvertDevice.DeviceToV322(_Device)
    End Function

    '==============================================
    'Method     :Public Shared Function DataDataToV322(ByVal source As DataObjV30.Device.CDeviceData) As DataObjV322.Device.CDeviceData
    '--------------------------------------------------
    'Implements : パラメータ
    'Variable   : source  I/ - パラメータ
    '--------------------------------------------------
    '2016.11.21 V4.1対応データ変換
    '==============================================
    Public Shared Function DataDataToV322(ByVal source As DataObjV30.Device.CDeviceData) As DataObjV322.Device.CDeviceData
        ' Same delegation for device data alone. No conversion happens in this class.
        Return v4.DataConvertV322.UnityToUnity.V30toV322.CConvertDevice.DataDataToV322(source)
    End Function

End Class
End Namespace
