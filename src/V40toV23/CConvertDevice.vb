' Exposes the V4.0 to V2.3 device-settings conversion under this namespace. Each call is forwarded
' to the class of the same name aliased as V40ConvertDevice, which lives in the DataConvertV40
' namespace. Neither method adds logic of its own, so both the result and any failure on bad input
' come from that class.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV23.UserAuth
Imports DRADEVIO.bt.psa.v4.DataObjectV40
Imports V23DevUserAuth = DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth
Imports V23DevUserAuthParam = DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter
Imports V40DevUserAuth = DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth
Imports V40DevUserAuthParam = DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter
Imports V40DataObjects = DRADEVIO.bt.psa.v4.DataObjectV40
Imports V23DataObjects = DRADEVIO.bt.psa.v2.DataObjectV23
Imports V40Device = DRADEVIO.bt.psa.v4.DataObjectV40.Device
Imports V23Device = DRADEVIO.bt.psa.v2.DataObjectV23.Device
Imports V40ConvertDevice = DRADEVIO.bt.psa.v4.DataConvertV40.UnityToUnity.V40toV23.CConvertDevice
Imports DRADEVIO.bt.psa.v2.DataObjectV23

Namespace V40toV23
    ''' <summary>
    ''' 機器設定データオブジェクトの変換を行うクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CConvertDevice

        ''' <summary>
        ''' [V313]V4.0DOからV2.3DOへ変換するメソッドです。
        ''' </summary>
        ''' <param name="_Device">V4.0適用データオブジェクト ※Incomingになります</param>
        ''' <returns>変換を行ったデータオブジェクト ※Outgoingになります。</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function DeviceToV23(ByVal _Device As V40DataObjects.CDevice) As V23DataObjects.CDevice
            ' The whole device object is converted in one call, and the result is returned
            ' unchanged, so callers get exactly what V40ConvertDevice produces.
            Dim _DeviceV23DO As V23DataObjects.CDevice = V40ConvertDevice.DeviceToV23(_Device)
            Return _DeviceV23DO
        End Function

        ''' <summary>
        ''' [V231]V4.0DOからV2.3DOへ変換するメソッドです。
        ''' </summary>
        ''' <param name="source">V4.0適用データオブジェクト ※Incomingになります</param>
        ''' <returns>変換を行ったデータオブジェクト ※Outgoingになります。</returns>
        Public Overloads Shared Function DataDataToV23(ByVal source As V40Device.CDeviceData) As V23Device.CDeviceData
            ' Assigning to the function name sets the return value. The per-device data block is
            ' delegated the same way as in DeviceToV23.
            DataDataToV23 = V40ConvertDevice.DataDataToV23(source)
        End Function
    End Class
End Namespace
