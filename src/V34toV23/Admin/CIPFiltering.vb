' Converts IP filtering settings and their address-range parameter from version 3.4 to version
' 2.3. Each is routed through a V34toV30 converter and then a V30toV23 converter.
Imports DataObjectV23 = DRADEVIO.bt.psa.v2.DataObjectV23
Imports DataObjectV30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports V401 = DRADEVIO.bt.psa.v4.DataConvertV401

Namespace V34toV23.Admin
	Public Class CIPFiltering
		Public Shared Function ConvertItem(ByVal source As DataObjectV34.Device.AdminSetting.Network.CIPFiltering, _
								   ByRef dest As DataObjectV23.Device.AdminSetting.Network.CIPFiltering _
							) As DataObjectV23.Device.AdminSetting.Network.CIPFiltering
			' This intermediate destination stays local; only the V30toV23 stage receives the
			' caller's dest.
			Dim dest_v30 As DataObjectV30.Device.AdminSetting.Network.CIPFiltering = Nothing
			Return V401.UnityToUnity.V30toV23.Admin.CIPFiltering.ConvertItem(V401.UnityToUnity.V34toV30.Admin.CIPFiltering.ConvertItem(source, dest_v30), dest)
		End Function

		''' <summary>
		''' No destination object is involved; the V30 stage's return value is passed straight on.
		''' </summary>
		Public Shared Function ConvertList(ByVal sourceList As DataObjectV34.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As DataObjectV23.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
			Return V401.UnityToUnity.V30toV23.Admin.CIPFiltering.ConvertList(UnityToUnity.V34toV30.Admin.CIPFiltering.ConvertList(sourceList))
		End Function

	End Class
End Namespace
