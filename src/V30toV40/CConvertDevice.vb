' Forwards V30 device objects and device data to the matching conversion methods in the
' DataConvertV40 V30toV40 namespace and returns their V40 results as they come back.
Namespace V30toV40
	Public Class CConvertDevice


#Region "=== DeviceToV40 ===" '===================================================

		''' <summary>
		''' V30のDeviceからV40のDeviceに移し変える
		''' </summary>
		''' <param name="_Device">V30のDeviceオブジェクト</param>
		''' <returns>V40のDeviceオブジェクト</returns>
		''' <remarks></remarks>
		Public Shared Function DeviceToV40(ByVal _Device As DRADEVIO.bt.psa.v3.DataObjectV30.CDevice) As DRADEVIO.bt.psa.v4.DataObjectV40.CDevice

			Return DRADEVIO.bt.psa.v4.DataConvertV40.UnityToUnity.V30toV40.CConvertDevice.DeviceToV40(_Device)

		End Function

#End Region

		''' <summary>
		''' Device data takes the same forwarding route as DeviceToV40.
		''' </summary>
		Public Shared Function DataDataToV40(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.CDeviceData) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.CDeviceData
			Return DRADEVIO.bt.psa.v4.DataConvertV40.UnityToUnity.V30toV40.CConvertDevice.DataDataToV40(source)
		End Function

	End Class

End Namespace
