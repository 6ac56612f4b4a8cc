' Converts device data from the V31 object model to the V32 one by handing each call to the shared
' method of the same name on the CConvertDevice class in the UnityToUnity.V31toV32 namespace.
' DeviceToV32 converts a whole device and DataDataToV32 converts its CDeviceData. Neither adds
' logic of its own, so each result is exactly what that class returns.
Imports DRADEVIO.bt.psa.v3.DataConvertV32.UnityToUnity.V31toV32.Device.Common
Imports DRADEVIO.bt.psa.v3.DataObjectV31.Device
Imports DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.Firmware
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.Firmware

Namespace V31toV32
    '===============================================================================
    ' <summary>
    ' 機器情報変換クラス
    ' </summary>
    '===============================================================================
    Public Class CConvertDevice

        ''-------------------------------------------------------------------------------
        '' <summary>
        ''データを変換 V31 to V32
        '' </summary>
        '' <param name="_Device">変換するデータ。(V31)</param>
        '' <returns>変換後のデータ。(V32)</returns>
        '' <remarks></remarks>
        ''-------------------------------------------------------------------------------
        Public Shared Function DeviceToV32(ByVal _Device As  DRADEVIO.bt.psa.v3.DataObjectV31.CDevice) _
        As DRADEVIO.bt.psa.v3.DataObjectV32.CDevice

            Dim objNewDevice As New DRADEVIO.bt.psa.v3.DataObjectV32.CDevice

            ' 共通項目をコピー
            Return DRADEVIO.bt.psa.v3.DataConvertV32.UnityToUnity.V31toV32.CConvertDevice.DeviceToV32(_Device)
        End Function

        '/** id:321 Add
        Public Shared Function DataDataToV32(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.CDeviceData) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.CDeviceData
            ' Assigning to the function name sets the return value. The fully qualified name makes
            ' the call go to the UnityToUnity class rather than to this same-named one.
            DataDataToV32 = DRADEVIO.bt.psa.v3.DataConvertV32.UnityToUnity.V31toV32.CConvertDevice.DataDataToV32(source)
        End Function
    End Class
End Namespace
