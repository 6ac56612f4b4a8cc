' Converts the device object and its operating history data from V23 to V34 by calling the
' V23toV34 converter in the DataConvertV34 namespace directly. Unlike the address, admin and user
' auth converters here, it uses no V30 intermediate stage.
Imports KOV2 = DRADEVIO.bt.psa.v2.DataObjectV23
Imports KOV30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports KOV31 = DRADEVIO.bt.psa.v3.DataObjectV31
Imports KOV32 = DRADEVIO.bt.psa.v3.DataObjectV32
Imports KOV34 = DRADEVIO.bt.psa.v4.DataObjectV34
Imports KOV40 = DRADEVIO.bt.psa.v5.DataObjectV40
Imports KOV401 = DRADEVIO.bt.psa.v5.DataObjectV401
Imports KI = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30
Namespace V23toV34
Public Class CConvertDevice

  ''' <summary>機器情報クラスの変換を行う（Ｖ23-->Ｖ34）</summary>
  Public Shared Function DeviceToV34(ByVal _Device As KOV2.CDevice) As KOV34.CDevice

    'デバイスを直接Ｖ34へ変換する
    Dim v34_Device As KOV34.CDevice = v4.DataConvertV34.UnityToUnity.V23toV34.CConvertDevice.DeviceToV34(_Device)

    ' The object is returned exactly as the delegated converter produced it, and this wrapper adds
    ' no checks.
    Return v34_Device

  End Function

  ''' <summary>機器設定変更情報「機器稼働履歴」の変換を行う（Ｖ23-->Ｖ34）</summary>
  ''' <remarks>Unity用クラス作成に伴う、機器設定変更仕様追加に伴う対応</remarks>
  Public Shared Function DataDataToV34(ByVal source As KOV2.Device.CDeviceData) As KOV34.Device.CDeviceData

    'デバイスリソース情報を直接Ｖ34へ変換する
    Dim v34Data As KOV34.Device.CDeviceData = v4.DataConvertV34.UnityToUnity.V23toV34.CConvertDevice.DataDataToV34(source)

    ' This uses the same direct delegation as DeviceToV34, with no V30 step.
    Return v34Data

  End Function

End Class
End Namespace
