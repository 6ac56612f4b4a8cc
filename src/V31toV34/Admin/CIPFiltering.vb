' Converts a V31 IP filtering setting into V34 form, copying the enable flag and the address
' ranges of both the admission and the rejection lists, with ConvertList turning each range into a
' new V34 object.
Option Explicit On
Option Strict On
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network

Namespace V31toV34.Admin
    Public Class CIPFiltering
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Network.CIPFiltering, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network.CIPFiltering) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network.CIPFiltering
            Dim cnt As Integer = 0
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network.CIPFiltering
            End If
            With dest
                With .Admission
                    .IsEnable = source.Admission.IsEnable
                    ' Ranges are appended in source order to whatever the dest lists already hold,
                    ' without clearing them first, so converting into a populated dest adds to its
                    ' entries. An empty source list leaves the dest list as it was.
                    For cnt = 0 To source.Admission.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList(cnt)))
                    Next
                End With
                With .Rejection
                    .IsEnable = source.Rejection.IsEnable
                    For cnt = 0 To source.Rejection.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList(cnt)))
                    Next
                End With
            End With
            Return dest
        End Function
        ''' <summary>
        ''' Returns a new range object on each call, copying Index, StartAddress and EndAddress
        ''' unchanged.
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            Dim dest As New DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            With dest
                .Index = source.Index
                .StartAddress = source.StartAddress
                .EndAddress = source.EndAddress
            End With
            Return dest
        End Function
    End Class
End Namespace
