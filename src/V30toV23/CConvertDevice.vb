' Converts a whole V30 device object, or just its device data, to the V23 form by forwarding to
' the same-named CConvertDevice in the v3 DataConvertV30 V30toV23 namespace. Both methods build
' their result from the source alone and take no target argument.
Imports DRADEVIO.bt.psa.v2
Imports DRADEVIO.bt.psa.v2.DataObjectV23

Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v3.DataObjectV30
Imports DRADEVIO.bt.psa.v3.DataConvertV30

'V30からV23へ変換クラス
Namespace V30toV23
Public Class CConvertDevice

    ''' <summary>
    ''' deviceTableを変換する
    ''' </summary>
    ''' <param name="_Device">Deviceオブジェクト</param>
    ''' <returns>Deviceオブジェクト</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function DeviceToV23(ByVal _Device As DRADEVIO.bt.psa.v3.DataObjectV30.CDevice) As DRADEVIO.bt.psa.v2.DataObjectV23.CDevice
        ' The V23 device is built entirely by the v3 converter.
        Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV23.CConvertDevice.DeviceToV23(_Device)
    End Function

    ''' <summary>
    ''' Deviceの対応情報を変換するメソッド
    ''' </summary>
    ''' <param name="source">Ver3.0のDevice対応情報</param>
    ''' <returns>Ver2.3のDevice対応情報</returns>
    Public Overloads Shared Function DataDataToV23(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.CDeviceData) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.CDeviceData
        Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV23.CConvertDevice.DataDataToV23(source)
    End Function

End Class
End Namespace
