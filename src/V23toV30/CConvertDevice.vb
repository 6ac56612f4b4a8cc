' Forwards device-level V23 to V30 conversion to the DataConvertV30 device converter, with one
' delegate call per method and no added logic.
Imports DefV23 = DRADEVIO.bt.psa.v2.DataObjectV23
Imports DefV30 = DRADEVIO.bt.psa.v3.DataObjectV30

Imports ConvV23 = DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V23toV30.CConvertDevice

Namespace V23toV30
    ''' <summary>
    ''' ユニット内変換クラス(Device)
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CConvertDevice

#Region "PublicMethod"

        ''' <summary>
        ''' ユニット内変換処理を呼ぶ(Device)
        ''' </summary>
        ''' <param name="_Device"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
         Public Shared Function DeviceToV30(_Device As DefV23.CDevice) As DefV30.CDevice
             ' This is the whole-device entry point: the V23 device is handed over as is, and the
             ' delegate's V30 device is returned.
             Return ConvV23.DeviceToV30(_Device)
         End Function

        ''' <summary>
        ''' デバイス情報を変換
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
         Public Shared Function DataDataToV30(source As DefV23.Device.CDeviceData) As DefV30.Device.CDeviceData
             ' Converts only the device-data part, returning the delegate's V30 object.
             Return ConvV23.DataDataToV30(source)
         End Function

#End Region

    End Class
End Namespace
