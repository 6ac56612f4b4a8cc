' Converts IP filtering settings from the DataObjectV32 model to the DataObjectV401 model:
' ConvertItem copies the admission and rejection settings and calls ConvertList once for each
' address range.
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device

Namespace V32toV401.Admin
    Public Class CIPFiltering
        ''' <summary>
        ''' Fills dest, creating it when it is Nothing. Ranges are appended with Add, so entries
        ''' already in dest's lists stay in front of them, and an empty source list adds nothing.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As v3.DataObjectV32.Device.AdminSetting.Network.CIPFiltering, ByRef dest As v4.DataObjectV401.Device.AdminSetting.Network.CIPFiltering) As v4.DataObjectV401.Device.AdminSetting.Network.CIPFiltering
            Dim m_IntIndex As Integer = 0
            If dest Is Nothing Then
                dest = New v4.DataObjectV401.Device.AdminSetting.Network.CIPFiltering
            End If
            With dest
                With .Admission
                    .IsEnable = source.Admission.IsEnable
                    For m_IntIndex = 0 To source.Admission.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList(m_IntIndex)))
                    Next
                End With
                With .Rejection
                    .IsEnable = source.Rejection.IsEnable
                    For m_IntIndex = 0 To source.Rejection.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList(m_IntIndex)))
                    Next
                End With
            End With
            Return dest
        End Function
        ''' <summary>
        ''' Builds a new range object from Index, StartAddress and EndAddress as given; the values
        ''' are not checked or reordered.
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As v3.DataObjectV32.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As v4.DataObjectV401.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            Dim m_myObject As New v4.DataObjectV401.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            With m_myObject
                .Index = source.Index
                .StartAddress = source.StartAddress
                .EndAddress = source.EndAddress
            End With
            Return m_myObject
        End Function
    End Class
End Namespace
