' Converts a 4.0.1 IP filtering setting (an admission list and a rejection list, each with an
' enable switch and address ranges) into the 3.1 form. ConvertItem copies both switches and turns
' each range into a new 3.1 range with ConvertList.
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting

Namespace V401toV31.Admin
Public Class CIPFiltering

    ''' <summary>
    ''' convert Item
    ''' </summary>
    ''' <param name="source">source Item</param>
    ''' <param name="dest">dest Item</param>
    ''' <returns>create Item</returns>
    ''' <remarks>
    ''' Created 2013/01/31
    ''' </remarks>
    Public Shared Function ConvertItem(ByVal source As Network.CIPFiltering, _
                                 ByRef dest As v3.DataObjectV31.Device.AdminSetting.Network.CIPFiltering) As v3.DataObjectV31.Device.AdminSetting.Network.CIPFiltering

        ' One index variable serves both loops in turn.
        Dim intIdx As Integer = 0

        ' For an existing dest, ranges are appended after any ranges it already holds, not
        ' replacing them.
        If dest Is Nothing Then
            dest = New v3.DataObjectV31.Device.AdminSetting.Network.CIPFiltering
        End If
        With dest


            With .Admission
                .IsEnable = source.Admission.IsEnable

                ' An empty source list leaves the loop body unrun, since the upper bound becomes
                ' -1.
                For intIdx = 0 To source.Admission.AddressRangeList.Count - 1
                    .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList.Item(intIdx)))
                Next
            End With

            With .Rejection
                .IsEnable = source.Rejection.IsEnable

                For intIdx = 0 To source.Rejection.AddressRangeList.Count - 1
                    .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList.Item(intIdx)))
                Next
            End With
        End With

        ConvertItem = dest
    End Function

    ''' <summary>
    ''' convert List
    ''' </summary>
    ''' <param name="sourceList">Source List</param>
    ''' <returns>create List</returns>
    ''' <remarks>
    ''' Created 2013/01/31
    ''' </remarks>
    Public Shared Function ConvertList(ByVal sourceList As Network.Parameter.CFilteringAddressRange) As v3.DataObjectV31.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
        ' A new 3.1 range copies the index and both end addresses unchanged.
        Dim list As New v3.DataObjectV31.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

        With list
            .Index = sourceList.Index
            .StartAddress = sourceList.StartAddress
            .EndAddress = sourceList.EndAddress
        End With

        ConvertList = list
    End Function


End Class
End Namespace
