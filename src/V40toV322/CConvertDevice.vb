' Gives V40-to-V322 device conversion an entry point in this namespace. Both methods only forward
' their argument to the same-named methods of the DataConvertV322 CConvertDevice class and return
' that result unchanged.
Imports DRADEVIO.bt.psa.v4.DataObjectV40
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device
Imports v40 = DRADEVIO.bt.psa.v4.DataObjectV40
Imports v322 = DRADEVIO.bt.psa.v4.DataObjectV322

Namespace V40toV322
Public Class CConvertDevice

#Region "_DeviceToV322() "
    Public Shared Function DeviceToV322(ByVal _Device As v40.CDevice) As v322.CDevice

        Return DataConvertV322.UnityToUnity.V40toV322.CConvertDevice.DeviceToV322(_Device)

    End Function
#End Region
    ' 2013/09/18 device IoTOption対応 CAdDeviceInfoの追加に伴うコンバート処理追加 start 
#Region "_DataDataToV322"
    ''' <summary>
    ''' Forwards only the device data part, for callers that do not convert a whole device.
    ''' </summary>
    Public Shared Function DataDataToV322(ByVal source As Device.CDeviceData) As v322.Device.CDeviceData
        Return DataConvertV322.UnityToUnity.V40toV322.CConvertDevice.DataDataToV322(source)
    End Function
#End Region
    ' 2013/09/18 device IoTOption対応 CAdDeviceInfoの追加に伴うコンバート処理追加 end
 End Class
End Namespace
