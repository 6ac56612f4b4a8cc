' Copies IP filtering settings from V32 to V31. The admission and rejection parts each carry an
' enable flag and a list of address ranges, and ConvertItem copies the flag and converts each
' range through ConvertList into a new V31 range object.
Namespace V32toV31.Admin
    Public Class CIPFiltering

        ''' <summary>
        ''' dest is created when Nothing and then returned; its Admission and Rejection members must
        ''' already exist. Ranges are appended, so any ranges already in dest's lists stay ahead of
        ''' the copied ones.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As v3.DataObjectV32.Device.AdminSetting.Network.CIPFiltering, ByRef dest As v3.DataObjectV31.Device.AdminSetting.Network.CIPFiltering) As v3.DataObjectV31.Device.AdminSetting.Network.CIPFiltering
            Dim intLoop As Integer = 0

            If dest Is Nothing Then dest = New v3.DataObjectV31.Device.AdminSetting.Network.CIPFiltering

            With dest

                ' Addmision
                With .Admission
                    .IsEnable = source.Admission.IsEnable
                    ' An empty source list gives Count - 1 = -1, so the loop does not run.
                    For intLoop = 0 To source.Admission.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList(intLoop)))
                    Next intLoop
                End With

                ' Rejection
                With .Rejection
                    .IsEnable = source.Rejection.IsEnable
                    For intLoop = 0 To source.Rejection.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList(intLoop)))
                    Next intLoop
                End With

            End With

            Return dest

        End Function

        Public Shared Function ConvertList(ByVal sourceList As v3.DataObjectV32.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As v3.DataObjectV31.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            Dim destList As New v3.DataObjectV31.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            With destList
                .Index = sourceList.Index
                .StartAddress = sourceList.StartAddress
                .EndAddress = sourceList.EndAddress
            End With

            Return destList
        End Function

    End Class
End Namespace
