' Copies IP filtering settings from the V322 model to the V31 model. The admission part and the
' rejection part each get their enable flag and their address ranges, with each range converted by
' ConvertList.
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting
Imports DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting
Imports DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Network
Imports DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Network.Parameter
Imports V322 = DRADEVIO.bt.psa.v4.DataObjectV322
Imports V31 = DRADEVIO.bt.psa.v3.DataObjectV31

Namespace V322toV31.Admin
    Public Class CIPFiltering

	Public Shared Function ConvertItem(ByVal source As V322.Device.AdminSetting.Network.CIPFiltering, ByRef dest As V31.Device.AdminSetting.Network.CIPFiltering) As V31.Device.AdminSetting.Network.CIPFiltering
	    Dim i As Integer = 0

	    If dest Is Nothing Then
		dest = New V31.Device.AdminSetting.Network.CIPFiltering
	    End If

	    ' Ranges are appended to the lists dest already holds, without clearing them first. A
	    ' filled dest therefore keeps its earlier ranges ahead of the new ones.
	    With dest
		With .Admission
		    .IsEnable = source.Admission.IsEnable
		    For i = 0 To source.Admission.AddressRangeList.Count - 1
			.AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList.Item(i)))
		    Next
		End With
		With .Rejection
		    .IsEnable = source.Rejection.IsEnable
		    For i = 0 To source.Rejection.AddressRangeList.Count - 1
			.AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList.Item(i)))
		    Next
		End With
	    End With
	    Return dest
	End Function

	Public Shared Function ConvertList(ByVal sourceList As V322.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As V31.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
	    ' Builds one new V31 range from one V322 range, copying its index and both end addresses
	    ' unchanged.
	    Dim destList As New V31.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

	    With destList
		.Index = sourceList.Index
		.StartAddress = sourceList.StartAddress
		.EndAddress = sourceList.EndAddress
	    End With

	    Return destList
	End Function
    End Class

End Namespace
