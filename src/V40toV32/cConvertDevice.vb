' Exposes V40-to-V32 device conversion by forwarding both calls to the class of the same name in
' the v4.DataConvertV40.UnityToUnity.V40toV32 namespace and returning its result unchanged.
Option Strict On
Option Explicit On

Namespace V40toV32
''' <summary>
''' V40→V32のデータ変換クラス
''' </summary>
Public Class CConvertDevice

    ''' <summary>
    ''' 装置クラスの変換を行う
    ''' </summary>
    ''' <param name="_Device">装置クラス</param>
    ''' <returns>変換後の装置クラス</returns>
    Public Shared Function DeviceToV32(ByVal _Device As DataObjectV40.CDevice) As v3.DataObjectV32.CDevice

        Dim objDeviceV32 As v3.DataObjectV32.CDevice

        ' All conversion work happens in the delegated method, and this wrapper adds no checks, so
        ' that method's handling of a Nothing device applies here too.
        objDeviceV32 = v4.DataConvertV40.UnityToUnity.V40toV32.CConvertDevice.DeviceToV32(_Device)

        DeviceToV32 = objDeviceV32

    End Function

    ''' <summary>
    ''' Device情報をV32に変換する
    ''' </summary>
    ''' <param name="_DeviceData">現在、本体から取得されている情報</param>
    ''' <returns>変換後のDeviceData</returns>
    Public Shared Function DataDataToV32(ByVal _DeviceData As DataObjectV40.Device.CDeviceData) As v3.DataObjectV32.Device.CDeviceData

        Dim objDeviceData As v3.DataObjectV32.Device.CDeviceData

        ' The same delegation applies to the device data alone.
        objDeviceData = v4.DataConvertV40.UnityToUnity.V40toV32.CConvertDevice.DataDataToV32(_DeviceData)

        DataDataToV32 = objDeviceData

    End Function

End Class
End Namespace
