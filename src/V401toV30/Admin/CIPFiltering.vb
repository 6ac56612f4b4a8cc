' Converts IP filtering settings from v4.01 to v3.0 directly, with no v3.1 step. ConvertItem
' copies the enable flag of both the admission and rejection lists, and uses ConvertList to turn
' every address range in each into a new v3.0 range object.
Imports V401 = DRADEVIO.bt.psa.v4.DataObjectV401
Imports V30 = DRADEVIO.bt.psa.v3.DataObjectV30

Namespace V401toV30.Admin
    Public Class CIPFiltering

        ''' <summary>
        ''' – ‘Œà’è
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As V401.Device.AdminSetting.Network.CIPFiltering, ByRef dest As V30.Device.AdminSetting.Network.CIPFiltering) As V30.Device.AdminSetting.Network.CIPFiltering

            Dim i As Integer = 0

            'ƒ_ƒbƒ`پ[
            If dest Is Nothing Then
                ' dest is ByRef, so when the caller passes Nothing, the new object is also written
                ' back to the caller's variable.
                dest = New V30.Device.AdminSetting.Network.CIPFiltering
            End If

            '—یپA”Yپ”—یپ‚ج“]‘—
            With dest
                '—ی
                With .Admission
                    .IsEnable = source.Admission.IsEnable
                    ' Ranges are appended, not replaced, so a dest that already holds ranges keeps
                    ' them and gains the source's as well. An empty source list runs 0 To -1 and
                    ' adds nothing.
                    For i = 0 To source.Admission.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList(i)))
                    Next
                End With
                '”Yپ”—ی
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
        ''' – ƒٹƒXƒg•ÏٹŒˆ—
        ''' </summary>
        ''' <param name="sourceList"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList(ByVal sourceList As V401.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As V30.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            ' Each call returns a new v3.0 range, so repeated calls for the same source give
            ' separate objects.
            Dim destList As New V30.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            With destList
                .Index = sourceList.Index
                .StartAddress = sourceList.StartAddress
                .EndAddress = sourceList.EndAddress
            End With

            Return destList

        End Function

    End Class
End Namespace
