' Converts IP filtering settings from the v3 model to the v4 model. ConvertItem copies the
' admission and rejection switches and hands each address range to ConvertList, which builds a new
' v4 range from its index and its start and end addresses.
Namespace V32toV322.Admin
    Public Class CIPFiltering

        Public Shared Function ConvertItem(ByVal source As v3.DataObjectV32.Device.AdminSetting.Network.CIPFiltering, _
                                           ByRef dest As v4.DataObjectV322.Device.AdminSetting.Network.CIPFiltering) As v4.DataObjectV322.Device.AdminSetting.Network.CIPFiltering
            Dim indexcount As Integer = 0

            If dest Is Nothing Then
                dest = New v4.DataObjectV322.Device.AdminSetting.Network.CIPFiltering
            End If


            With dest
                With .Admission
                    .IsEnable = source.Admission.IsEnable
                    ' Ranges are appended to the list already on dest, so a reused dest keeps its
                    ' earlier ranges and receives these after them. An empty source list adds
                    ' nothing.
                    For indexcount = 0 To source.Admission.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList(indexcount)))
                    Next
                End With

                With .Rejection
                    .IsEnable = source.Rejection.IsEnable
                    For indexcount = 0 To source.Rejection.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList(indexcount)))
                    Next
                End With
            End With

            Return dest
        End Function

        ''' <summary>
        ''' Always returns a new object, with the three fields copied unchanged.
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As v3.DataObjectV32.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As v4.DataObjectV322.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            Dim dest As v4.DataObjectV322.Device.AdminSetting.Network.Parameter.CFilteringAddressRange = New v4.DataObjectV322.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            With dest
                .Index = source.Index
                .StartAddress = source.StartAddress
                .EndAddress = source.EndAddress
            End With

            Return dest
        End Function

    End Class
End Namespace
