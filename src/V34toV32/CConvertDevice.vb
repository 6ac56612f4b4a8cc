' Exposes two Shared entry points that pass a V34 device object, or only its data part, to
' DataConvertV34.UnityToUnity.V34toV32.CConvertDevice and return that V32 result unchanged; no
' field is converted in this code itself.
Imports DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V34toV32

Namespace V34toV32

    Public Class CConvertDevice

#Region " Method "

        ''' <summary>
        ''' 本体機のDeviceオブジェクトを変換します。（Device直下の情報）
        ''' </summary>
        ''' <param name="_Device">設配データオブジェクト</param>
        ''' <remarks></remarks>
        Public Shared Function DeviceToV32(ByVal _Device As v4.DataObjectV34.CDevice) As v3.DataObjectV32.CDevice

            Return DataConvertV34.UnityToUnity.V34toV32.CConvertDevice.DeviceToV32(_Device)

        End Function

        ''' <summary>
        ''' 本体機のDeviceDataオブジェクトを変換します。（Device.Dataプロパティ以下の情報）
        ''' </summary>
        ''' <param name="_DeviceData">設配データオブジェクト</param>
        ''' <remarks></remarks>
        Public Shared Function DataDataToV32(ByVal _DeviceData As v4.DataObjectV34.Device.CDeviceData) As v3.DataObjectV32.Device.CDeviceData

            ' Same forwarding as DeviceToV32, but for the Device.Data part only.
            Return DataConvertV34.UnityToUnity.V34toV32.CConvertDevice.DataDataToV32(_DeviceData)

        End Function

#End Region

    End Class

End Namespace
