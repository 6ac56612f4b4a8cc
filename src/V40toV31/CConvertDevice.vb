Imports V40 = DRADEVIO.bt.psa.v4


Namespace V40toV31
	''' <summary>
	''' CDeviceに関するデータ変換を実行する為のモジュールです。
	''' </summary>
	''' <remarks></remarks>
	Public Class CConvertDevice
		''' <summary>
		''' コンストラクタ
		''' </summary>
		''' <remarks></remarks>
		Public Sub New()
		End Sub


		''' <summary>
		''' DeviceデータV40→V31変換
		''' </summary>
		''' <param name="_Device"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Shared Function DeviceToV31(ByVal _Device As DRADEVIO.bt.psa.v4.DataObjectV40.CDevice) As DRADEVIO.bt.psa.v3.DataObjectV31.CDevice
            ' Forwards to the converter of the same name under DataConvertV40. Results and Nothing
            ' handling are whatever that method gives.
            Return V40.DataConvertV40.UnityToUnity.V40toV31.CConvertDevice.DeviceToV31(_Device)
		End Function

		''' <summary>
		''' DeviceData変換部をコールする。
		''' </summary>
		''' <param name="_DeviceData">変換元DeviceData</param>
		''' <returns>変換後DeviceData</returns>
		''' <remarks></remarks>
		Public Shared Function DataDataToV31(ByVal _DeviceData As DRADEVIO.bt.psa.v4.DataObjectV40.Device.CDeviceData) As DRADEVIO.bt.psa.v3.DataObjectV31.Device.CDeviceData
            ' Same forwarding for device data alone.
            Return V40.DataConvertV40.UnityToUnity.V40toV31.CConvertDevice.DataDataToV31(_DeviceData)
		End Function

	End Class
End Namespace
