' Forwards V322-to-V32 device conversion unchanged to the CConvertDevice class under
' DataConvertV322, so this class holds no conversion logic and returns whatever that class
' returns.
Imports DRADEVIO.bt.psa.v3

Namespace V322toV32
Public Class CConvertDevice
    ''' <summary>
    ''' 装置情報を3.22から3.2に変換する
    ''' </summary>
    ''' <param name="_Device">変換元の装置情報</param>
    ''' <returns>変換済みの装置情報</returns>
    ''' <remarks>なし</remarks>
    Public Shared Function DeviceToV32(ByVal _Device As DataObjectV322.CDevice) _
                                    As DataObjectV32.CDevice


        Return DataConvertV322.UnityToUnity.V322toV32.CConvertDevice.DeviceToV32(_Device)

    End Function

    ''' <summary>
    ''' 装置情報を3.22から3.2に変換する
    ''' </summary>
    ''' <param name="_DeviceData">変換元の装置情報</param>
    ''' <returns>変換済みの装置情報</returns>
    ''' <remarks>なし</remarks>
    Public Shared Function DataDataToV32(ByVal _DeviceData As DataObjectV322.Device.CDeviceData) _
                                      As DataObjectV32.Device.CDeviceData


        ' Device data takes the same route, to the matching method of the delegated class.
        Return DataConvertV322.UnityToUnity.V322toV32.CConvertDevice.DataDataToV32(_DeviceData)
    End Function


End Class
End Namespace
