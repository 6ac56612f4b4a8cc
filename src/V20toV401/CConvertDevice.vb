' Converts whole device records from v2 to v4.0.1. The device identity is copied field by field
' here, while the device data is passed through the v2.3 and v3.0 converters before it reaches the
' v4.0.1 one.
Option Strict On
Option Explicit On
Option Compare Binary
Imports System.Runtime.InteropServices.Marshal
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device
Imports DRADEVIO.bt.psa.v2.DataObjectv23
Imports DRADEVIO.bt.psa.v2.DataObject
Imports DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine
Imports DRADEVIO.bt.psa.v2.DataObject.Device
Imports DRADEVIO.bt.psa.v2.DataConvertV23
Imports DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV401

Namespace V20toV401
    ''' <summary>
    ''' コンバートCLS(V2→V401)
    ''' </summary>
    Public Class CConvertDevice
        ' <summary>
        ''CDevice情報の変換
        ''</summary>
        ''<param name="_Device">変換するCDevice</param>
        ''<returns>変換後のCDevice(v4)</returns>

        Public Shared Function DeviceToV401(ByVal _Device As v2.DataObject.CDevice) As DataObjectV401.CDevice
            ' A new v4.0.1 object is filled from the six identity fields below, and any other
            ' property keeps whatever the v4.0.1 CDevice constructor sets.
            Dim _devObj As New DataObjectV401.CDevice
            _devObj.FWVersion = _Device.FWVersion
            _devObj.HostAddress = _Device.HostAddress
            _devObj.MacAddress = _Device.MacAddress
            _devObj.ModelName = _Device.ModelName
            _devObj.SysName = _Device.SysName
            _devObj.SysObjectId = _Device.SysObjectId

            Return _devObj
        End Function

        'V4.0.1.1の場合
        Public Shared Function DataDataToV401(ByVal source As v2.DataObject.Device.CDeviceData) As DataObjectV401.Device.CDeviceData
            Dim sourceV30 As v3.DataObjectV30.Device.CDeviceData = New v3.DataObjectV30.Device.CDeviceData


            ' The v2 data is raised to v2.3 and then to v3.0, and this result replaces the object
            ' created above, so the v3.0 converter's output is what reaches the final step.
            sourceV30 = V23toV30.CConvertDevice.DataDataToV30(V20toV23.CConvertDevice.DataDataToV23(source))
            Return V30toV401.CConvertDevice.DataDataToV401(sourceV30)

        End Function


    End Class

End Namespace
