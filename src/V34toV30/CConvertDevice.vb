' Exposes V3.4-to-V3.0 device conversion under this namespace. Both methods pass their argument
' unchanged to the same-named methods of
' DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V34toV30.CConvertDevice and return that result.
Imports DRADEVIO.bt.psa.v3.DataObjectV30
Imports DRADEVIO.bt.psa.v4.DataObjectV34
Imports DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V34toV30

Namespace V34toV30
  Public Class CConvertDevice

    ''' <summary>
    '''   Deviceクラスの変換
    ''' </summary>
    ''' <param name="_Device">変換もとのデータ</param>
    ''' <returns>v3.0に変換したデータ</returns>
    Public Shared Function DeviceToV30(ByVal _Device As v4.DataObjectV34.CDevice) As v3.DataObjectV30.CDevice

      ' No work is done here. The whole conversion happens in the target method.
      Return DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V34toV30.CConvertDevice.DeviceToV30(_Device)

    End Function

    '''<summary>
    '''   デバイスデータへの変換
    ''' </summary>
    Public Shared Function DataDataToV30(ByVal _DeviceData As v4.DataObjectV34.Device.CDeviceData) As v3.DataObjectV30.Device.CDeviceData

      Return DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V34toV30.CConvertDevice.DataDataToV30(_DeviceData)

    End Function
  End Class
End Namespace
