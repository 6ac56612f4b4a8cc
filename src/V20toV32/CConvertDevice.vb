' Provides V2.0-to-V3.2 device conversions as Shared functions. Each one forwards its single
' argument to CConvertDevice, named by the full
' DRADEVIO.bt.psa.v3.DataConvertV32.UnityToUnity.V20toV32 path, and returns that result unchanged.
Imports DRADEVIO.bt.psa.v3.DataConvertV32.UnityToUnity.V20toV32

Namespace V20toV32
    ''' <summary>
    ''' CDeviceとCDeviceDataクラスの相互変換を行います
    ''' </summary>
    Public Class CConvertDevice
        ''' <summary>
        ''' CDeviceDataからV32の CDeviceDataに変換する
        ''' </summary>
        ''' <param name="source">変換元のCDeviceDataオブジェクト</param>
        ''' <returns>変換されたV32CDeviceDataオブジェクト</returns>
        Public Shared Function DataDataToV32(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.CDeviceData) As v3.DataObjectV32.Device.CDeviceData
            Try
                ' The fully qualified name fixes which CConvertDevice is called, whatever the
                ' Imports resolve. Any exception is rethrown with its stack trace intact.
                Return DRADEVIO.bt.psa.v3.DataConvertV32.UnityToUnity.V20toV32.CConvertDevice.DataDataToV32(source)
            Catch ex As Exception
                Throw
            End Try
        End Function

        ''' <summary>
        ''' CDeviceからV32の CDeviceに変換する
        ''' </summary>
        ''' <param name="_Device">変換元のCDeviceオブジェクト</param>
        ''' <returns>変換されたV32のCDeviceオブジェクト</returns>
        Public Shared Function DeviceToV32(ByVal _Device As DRADEVIO.bt.psa.v2.DataObject.CDevice) As v3.DataObjectV32.CDevice
            Try
                ' The same forwarding applies to the whole CDevice: the argument goes through
                ' untouched, and the result comes back as returned.
                Return DRADEVIO.bt.psa.v3.DataConvertV32.UnityToUnity.V20toV32.CConvertDevice.DeviceToV32(_Device)
            Catch ex As Exception
                Throw
            End Try
        End Function
    End Class
End Namespace
