' Converts V30 IP filtering settings into the V401 form. ConvertItem creates the destination if it
' is Nothing, copies the enable flag for the admission and rejection sides, and appends each
' address range after converting it with ConvertList.
Imports DRADEVIO.bt.psa.v4

Namespace V30toV401.Admin
Public Class CIPFiltering

    Public Overloads Shared Function ConvertItem(ByVal source As v3.DataObjectV30.Device.AdminSetting.Network.CIPFiltering, _
         ByRef dest As v4.DataObjectV401.Device.AdminSetting.Network.CIPFiltering) As v4.DataObjectV401.Device.AdminSetting.Network.CIPFiltering

        Dim i As Integer = 0
        If dest Is Nothing Then
            dest = New v4.DataObjectV401.Device.AdminSetting.Network.CIPFiltering
        End If

        With dest
            With .Admission
                .IsEnable = source.Admission.IsEnable
                ' Ranges are appended in source order without clearing the list first. Entries
                ' already in dest remain, so converting twice into the same object duplicates
                ' them, and an empty source list adds nothing.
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

        ConvertItem = dest
    End Function

    ''' <summary>
    ''' Builds a new range object holding the copied Index, StartAddress and EndAddress, with no
    ''' check on the addresses or their order.
    ''' </summary>
    Public Overloads Shared Function ConvertList(ByVal source As v3.DataObjectV30.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) _
        As v4.DataObjectV401.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

        '領域生成
        Dim objNew As New v4.DataObjectV401.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

        With objNew
            .Index = source.Index
            .StartAddress = source.StartAddress
            .EndAddress = source.EndAddress
        End With

        ConvertList = objNew

    End Function

End Class
End Namespace
