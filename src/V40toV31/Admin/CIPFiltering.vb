' Converts the V4 IP filtering setting, which has an admission part and a rejection part, into the
' V3.1 form, mapping each address range through ConvertList.
Namespace V40toV31.Admin

    Public Class CIPFiltering

#Region "Attributes"

#End Region
#Region "Constructor"

#End Region
#Region "Methods"

        ''' <summary>
        ''' Creates dest when it is Nothing and returns it. In each part, the source ranges are
        ''' appended in source order after any ranges dest already holds, so a filled dest keeps its
        ''' previous ranges ahead of the new ones. An empty source range list leaves that part's
        ''' list unchanged apart from IsEnable.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As V4.DataObjectV40.Device.AdminSetting.Network.CIPFiltering, ByRef dest As V3.DataObjectV31.Device.AdminSetting.Network.CIPFiltering) As V3.DataObjectV31.Device.AdminSetting.Network.CIPFiltering

            Dim i As Integer = 0

            If dest Is Nothing Then
                dest = New V3.DataObjectV31.Device.AdminSetting.Network.CIPFiltering()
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
        ''' Converts one address range, copying its index, start address and end address unchanged
        ''' into a new V3.1 range object.
        ''' </summary>
        Public Shared Function ConvertList(ByVal sourceList As V4.DataObjectV40.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As V3.DataObjectV31.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            Dim dest As New V3.DataObjectV31.Device.AdminSetting.Network.Parameter.CFilteringAddressRange()

            With dest
                .Index = sourceList.Index
                .StartAddress = sourceList.StartAddress
                .EndAddress = sourceList.EndAddress
            End With

            Return dest
        End Function

#End Region

    End Class
End Namespace
