' Converts V40 IP filtering settings, admission and rejection rules each with an enable flag and a
' list of address ranges, into their V322 form. ConvertItem handles both rule sets and calls
' ConvertList once per range.
Imports V40Network = DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Network
Imports V40NetworkParameter = DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Network.Parameter
Imports V322Network = DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Network
Imports V322NetworkParameter = DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Network.Parameter
Namespace V40toV322.Admin
Public Class CIPFiltering
    ''' <summary>
    ''' Ranges are appended to the lists dest already holds. A reused dest that already contains
    ''' ranges keeps them, and the source ranges follow in their original order.
    ''' </summary>
    Public Shared Function ConvertItem(ByVal source As V40Network.CIPFiltering, ByRef dest As V322Network.CIPFiltering) As V322Network.CIPFiltering
        Dim i As Integer = 0
        If dest Is Nothing Then
            dest = New V322Network.CIPFiltering
        End If
        With dest
            With .Admission
                .IsEnable = source.Admission.IsEnable
                For i = 0 To source.Admission.AddressRangeList.Count - 1
                    .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList(i)))
                Next
            End With
            With .Rejection
                .IsEnable = source.Rejection.IsEnable
                For i = 0 To source.Rejection.AddressRangeList.Count - 1
                    .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList(i)))
                Next
            End With
        End With
        Return dest
    End Function

    ''' <summary>
    ''' Builds a new V322 range on every call and copies index, start and end address unchanged.
    ''' </summary>
    Public Shared Function ConvertList(ByVal source As V40NetworkParameter.CFilteringAddressRange) As V322NetworkParameter.CFilteringAddressRange
        Dim dest As New V322NetworkParameter.CFilteringAddressRange
        With dest
            .Index = source.Index
            .StartAddress = source.StartAddress
            .EndAddress = source.EndAddress
        End With
        Return dest
    End Function
End Class
End Namespace
