' Converts v34 IP filtering settings to V31. ConvertItem copies the admission and rejection enable
' flags and, through ConvertList, each address range, which ConvertList copies into a new V31
' range object.
Imports v34 = DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network
Imports V31 = DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Network

Namespace V34toV31.Admin
    Public Class CIPFiltering

        ''' <summary>
        ''' dest is created when it is Nothing and is returned both through the ByRef argument and
        ''' as the result. Its Admission and Rejection objects must already exist.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As v34.CIPFiltering, ByRef dest As V31.CIPFiltering) As V31.CIPFiltering
            Dim intLoop As Integer = 0

            If dest Is Nothing Then
                dest = New V31.CIPFiltering()
            End If

            With dest
                With .Admission
                    .IsEnable = source.Admission.IsEnable

                    For intLoop = 0 To source.Admission.AddressRangeList.Count - 1
                        ' Ranges are appended rather than replacing what dest already holds, so
                        ' any existing ranges stay ahead of the converted ones. An empty source
                        ' list adds nothing.
                        .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList(intLoop)))
                    Next
                End With

                With .Rejection
                    .IsEnable = source.Rejection.IsEnable

                    For intLoop = 0 To source.Rejection.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList(intLoop)))
                    Next
                End With

            End With

            ConvertItem = dest
        End Function

        Public Shared Function ConvertList(ByVal sourceList As v34.Parameter.CFilteringAddressRange) As V31.Parameter.CFilteringAddressRange
            Dim funcRtn As New V31.Parameter.CFilteringAddressRange()


            With funcRtn
                ' Index is copied unchanged, not renumbered by list position.
                .Index = sourceList.Index
                .StartAddress = sourceList.StartAddress
                .EndAddress = sourceList.EndAddress

            End With

            ConvertList = funcRtn
        End Function


    End Class
End Namespace
