' Converts device-level objects from V23 to V401. DeviceToV401 copies identification fields
' directly, while DataDataToV401 goes through a V30 intermediate.
Namespace V23toV401
    ''' <summary>CDevice、CDeviceData変換クラス</summary>
    ''' <remark></remark>
    Public Class CConvertDevice

        ''' <summary>子クラスの形態に変換を行います</summary>
        ''' <param name="_Device">変換元となるデータオブジェクト</param>
        ''' <returns></returns>
        ''' <remark></remark>
        Public Shared Function DeviceToV401(ByVal _Device As bt.psa.v2.DataObjectV23.CDevice) As bt.psa.v4.DataObjectV401.CDevice
            ' Builds a new V401 device and copies six identification properties one-to-one. Any
            ' property not listed keeps the default of the new object, and a Nothing argument
            ' fails with NullReferenceException at the first read.
            Dim retDeviceControl As bt.psa.v4.DataObjectV401.CDevice
            retDeviceControl = New bt.psa.v4.DataObjectV401.CDevice
            retDeviceControl.FWVersion = _Device.FWVersion                  'FWバージョン
            retDeviceControl.HostAddress = _Device.HostAddress              'アドレス
            retDeviceControl.MacAddress = _Device.MacAddress                'Macアドレス
            retDeviceControl.ModelName = _Device.ModelName                  'モデル名
            retDeviceControl.SysName = _Device.SysName                      'machine name
            retDeviceControl.SysObjectId = _Device.SysObjectId              'SysObjectID
            Return retDeviceControl
        End Function

        Public Shared Function DataDataToV401(ByVal source As bt.psa.v2.DataObjectV23.Device.CDeviceData) As bt.psa.v4.DataObjectV401.Device.CDeviceData

            Dim ret As bt.psa.v4.DataObjectV401.Device.CDeviceData

            Dim dest30 As bt.psa.v3.DataObjectV30.Device.CDeviceData = New bt.psa.v3.DataObjectV30.Device.CDeviceData
            ' The first stage comes from the syrivo.psa.v3 DataConvertV30 converter, not from
            ' the V23toV30 classes under DataConvertV401 used by the other files.
            dest30 = DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V23toV30.CConvertDevice.DataDataToV30(source)

            ' The V30 device data from the first stage is converted to V401 and returned. No
            ' destination is supplied, so the V401 object is the one that converter returns.
            ret = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV401.CConvertDevice.DataDataToV401(dest30)
            Return ret
        End Function
    End Class

End Namespace
