' Converts v3.0 IP filtering settings to v3.2. ConvertItem copies the enable flag of the admission
' and rejection filters and appends each of their address ranges, which ConvertList converts one
' at a time.
Imports V30Network = DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network
Imports V30NetworkParameter = DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network.Parameter
Imports V32Network = DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Network
Imports V32NetworkParameter = DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Network.Parameter

Namespace V30toV32.Admin

    Public Class CIPFiltering
        ''' <summary>
        ''' convert IPFiltering
        ''' </summary>
        ''' <param name="source">v3.0 IPFiltering</param>
        ''' <param name="dest">v3.2 IPFiltering</param>
        ''' <returns>v3.2 IPFiltering</returns>
        Public Shared Function ConvertItem(ByVal source As V30Network.CIPFiltering, ByRef dest As V32Network.CIPFiltering) As V32Network.CIPFiltering
            Dim intCount As Integer = 0
            ' A Nothing dest is replaced by a new object, and the caller's ByRef variable receives
            ' that object too.
            If dest Is Nothing Then
                dest = New V32Network.CIPFiltering
            End If
            With dest
                With .Admission
                    .IsEnable = source.Admission.IsEnable
                    ' Ranges are added after any already in dest's list and never replace them, so
                    ' a dest passed in with ranges ends up holding both. An empty source list adds
                    ' nothing.
                    For intCount = 0 To source.Admission.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList(intCount)))
                    Next
                End With
                With .Rejection
                    .IsEnable = source.Rejection.IsEnable
                    For intCount = 0 To source.Rejection.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList(intCount)))
                    Next
                End With
            End With
            Return dest
        End Function

        ''' <summary>
        ''' Returns a new range object on each call, with Index, StartAddress and EndAddress copied
        ''' from the source.
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As V30NetworkParameter.CFilteringAddressRange) As V32NetworkParameter.CFilteringAddressRange
            Dim temp As New V32NetworkParameter.CFilteringAddressRange
            With temp
                .Index = source.Index
                .StartAddress = source.StartAddress
                .EndAddress = source.EndAddress
            End With
            Return temp
        End Function

    End Class

End Namespace
