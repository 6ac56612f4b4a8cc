' Forwards device conversion to V20 to the CConvertDevice class in the
' V3.DataConvertV32.UnityToUnity.V32toV20 namespace, and adds no logic of its own.
Imports V32 = DRADEVIO.bt.psa.v3.DataObjectV32
Imports V20 = DRADEVIO.bt.psa.v2.DataObject
Imports V3 = DRADEVIO.bt.psa.v3

Namespace V32toV20
''' <summary>全ビジネスプラットフォーム用アプリケーション機種のデータ変換クラス</summary>
Public Class CConvertDevice

#Region " Public Method "

    ''' <summary>
    ''' SourceをVersion2.0に対応したDataObjectに変換する
    ''' </summary>
    ''' <param name="_Device">変換元CDevice</param>
    ''' <returns>変換先CDevice</returns>
    Public Shared Function DeviceToV20(ByVal _Device As V32.CDevice) As V20.CDevice
        ' The whole conversion is done by the library call, and its result is returned unchanged.
        Dim source As V20.CDevice = V3.DataConvertV32.UnityToUnity.V32toV20.CConvertDevice.DeviceToV20(_Device)
        Return source
    End Function

    ''' <summary>
    ''' SourceをVersion2.0に対応したDataObjectに変換する
    ''' </summary>
    ''' <param name="source">変換元CDeviceData</param>
    ''' <returns>変換先CDeviceData</returns>
    ''' <remarks>変換元→変換先</remarks>
    Public Shared Function DataDataToV20(ByVal source As V32.Device.CDeviceData) As V20.Device.CDeviceData
        ' Same pass-through for the device data object alone.
        Dim tmp As V20.Device.CDeviceData = V3.DataConvertV32.UnityToUnity.V32toV20.CConvertDevice.DataDataToV20(source)
        Return tmp
    End Function

#End Region

End Class
End Namespace
