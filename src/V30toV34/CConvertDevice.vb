' Both shared methods forward a V30 device object to the same-named converter in the
' DataConvertV34 namespace and hand its result straight back, keeping no state of their own.
Imports DRADEVIO.bt.psa.v4.DataObjectV34
Imports DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V30toV34


Namespace V30toV34
    Public Class CConvertDevice
        ''' <summary>
        ''' Deviceクラス変換
        ''' </summary>
        ''' <param name="_Device"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function DeviceToV34(ByVal _Device As DRADEVIO.bt.psa.v3.DataObjectV30.CDevice) As DRADEVIO.bt.psa.v4.DataObjectV34.CDevice
            Dim objV34Device As DataObjectV34.CDevice = Nothing

            ' The fully qualified name sends the call to the DataConvertV34 converter; an
            ' unqualified DeviceToV34 written here would call this same method again.
            objV34Device = DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V30toV34.CConvertDevice.DeviceToV34(_Device)

            Return objV34Device
        End Function

        ''' <summary>
        ''' Dataクラス変換
        ''' </summary>
        ''' <param name="source">変換元</param>
        ''' <returns>変換後</returns>
        ''' <remarks></remarks>
        Public Shared Function DataDataToV34( _
                    ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.CDeviceData _
                    ) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.CDeviceData

            Dim objV34Device As DataObjectV34.Device.CDeviceData = Nothing

            ' The full name is needed for the same reason as in DeviceToV34, since this class also
            ' declares a DataDataToV34 with the same parameter type.
            objV34Device = DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V30toV34.CConvertDevice.DataDataToV34(source)

            Return objV34Device
        End Function
    End Class
End Namespace
