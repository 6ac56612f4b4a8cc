' Converts V30 device objects into their V32 counterparts by passing each call unchanged to the
' same-named shared function of the CConvertDevice class in the DataConvertV32 UnityToUnity
' namespace, so no conversion logic lives here.
Option Strict On
Option Explicit On

Namespace V30toV32
''' <summary>
''' 装置情報オブジェクトを変換
''' </summary>
''' <remarks></remarks>
Public Class CConvertDevice

    ''' <summary>
    ''' デバイス情報クラスの変換
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DeviceToV32(ByVal _Device As DRADEVIO.bt.psa.v3.DataObjectV30.CDevice) As DRADEVIO.bt.psa.v3.DataObjectV32.CDevice

        ' The result and any exception come straight from the DataConvertV32 device conversion.
        Return DRADEVIO.bt.psa.v3.DataConvertV32.UnityToUnity.V30toV32.CConvertDevice.DeviceToV32(_Device)

    End Function

    ''' <summary>
    ''' Device.CDeviceData共通データクラスの変換
    ''' </summary>
    ''' <param name="source"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DataDataToV32(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.CDeviceData) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.CDeviceData

        ' The source object is passed through as given.
        Return DRADEVIO.bt.psa.v3.DataConvertV32.UnityToUnity.V30toV32.CConvertDevice.DataDataToV32(source)

    End Function
End Class
End Namespace
