' Gives the V32-to-V30 layer its own entry points for converting either a whole device or only its
' device data. Each method passes its argument to the fully qualified CConvertDevice under
' DataConvertV32.UnityToUnity.V32toV30 and returns that result unchanged.
Imports DRADEVIO.bt.psa.v3

Namespace V32toV30
    ''' ******************************************************************************
    ''' <summary>
    ''' 	V32からV30に変換するクラス
    ''' </summary>
    ''' ******************************************************************************
    Public Class CConvertDevice

        ''' -------------------------------------------------------------++----------
        ''' <summary>
        '''     V3.2のデバイスをV3.0のデバイスにコンバートする。
        ''' </summary>
        ''' <param name="_Device">
        '''     V3.2のデバイスオブジェクト
        ''' </param>
        ''' <returns>
        '''     V3.0のデバイスオブジェクト
        ''' </returns>
        ''' -------------------------------------------------------------++----------
        Public Overloads Shared Function DeviceToV30(ByVal _Device As DataObjectV32.CDevice) As DataObjectV30.CDevice

            ' No checks or post-processing happen here. How a Nothing device is handled, and
            ' whether the result shares objects with the input, are decided entirely by the called
            ' converter.
            Dim _DataDevice As DataObjectV30.CDevice = _
                DRADEVIO.bt.psa.v3.DataConvertV32.UnityToUnity.V32toV30.CConvertDevice.DeviceToV30( _Device )

            Return _DataDevice

        End Function

        ''' -------------------------------------------------------------++----------
        ''' <summary>
        '''     V3.2のデバイスデータをV3.0のデバイスデータにコンバートする。
        ''' </summary>
        ''' <param name="_DeviceData">
        '''     V3.2のデバイスデータオブジェクト
        ''' </param>
        ''' <returns>
        '''     V3.0のデバイスデータオブジェクト
        ''' </returns>
        ''' -------------------------------------------------------------++----------
        Public Overloads Shared Function DataDataToV30(ByVal _DeviceData As DataObjectV32.Device.CDeviceData) As DataObjectV30.Device.CDeviceData

            ' Same pass-through as DeviceToV30, but for the device data object alone rather than
            ' the surrounding device.
            Dim _DataDeviceData As DataObjectV30.Device.CDeviceData = _
                DRADEVIO.bt.psa.v3.DataConvertV32.UnityToUnity.V32toV30.CConvertDevice.DataDataToV30( _DeviceData )

            Return _DataDeviceData

        End Function

    End Class
End Namespace
