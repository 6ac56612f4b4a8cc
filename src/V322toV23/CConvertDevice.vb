' Forwards V322 device data to the V23 format by passing each argument unchanged to the same-named
' function of CConvertDevice in the UnityToUnity.V322toV23 namespace and returning its result;
' nothing is kept between calls.
Option Explicit On
Option Strict On

Imports DRADEVIO.bt.psa.v2.DataObjectV23
Imports DRADEVIO.bt.psa.v4.DataObjectV322
Imports DRADEVIO.bt.psa.v4.DataConvertV322.UnityToUnity.V322toV23
Imports DRADEVIO.bt.psa.v4.DataObjectV40

Namespace V322toV23
	Public Class CConvertDevice
		Public Shared Function DeviceToV23(ByVal _Device As v4.DataObjectV322.CDevice) As v2.DataObjectV23.CDevice
			' The namespace path must stay qualified: unqualified, CConvertDevice here names this
			' class itself and the call would recurse.
			Return v4.DataConvertV322.UnityToUnity.V322toV23.CConvertDevice.DeviceToV23(_Device)

		End Function

		''' <summary>
		''' 新規機能以外のコンバート処理 (Command.Response用)
		''' </summary>
		''' <param name="source"></param>
		''' <returns></returns>
		''' <remarks>BMコンパイル制限対応</remarks>
		Public Shared Function DataDataToV23(ByVal source As v4.DataObjectV322.Device.CDeviceData) As v2.DataObjectV23.Device.CDeviceData
			Return v4.DataConvertV322.UnityToUnity.V322toV23.CConvertDevice.DataDataToV23(source)
		End Function
	End Class
End Namespace
