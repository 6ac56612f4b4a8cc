' Converts V3.0 IP filtering settings into the V4.0 contract. ConvertItem copies the enable flags
' of the admission and rejection sections and passes each address range through ConvertList, which
' builds one new V4.0 range per V3.0 range.
Namespace V30toV40.Admin
    Public Class CIPFiltering

        ''' <summary>
        ''' データコントラクト変換処理（V30 to V40）
        ''' </summary>
        ''' <param name="source">[in]変換元</param>
        ''' <param name="dest">[in/out]変換先</param>
        ''' <returns>変換済のデータコントラクト</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function ConvertItem( _
            ByVal source As v3.DataObjectV30.Device.AdminSetting.Network.CIPFiltering, _
            ByRef dest As v4.DataObjectV40.Device.AdminSetting.Network.CIPFiltering) _
        As v4.DataObjectV40.Device.AdminSetting.Network.CIPFiltering


            Dim i As Integer = 0

            ' A Nothing dest gets a new object, which the ByRef parameter hands back to the
            ' caller.
            If dest Is Nothing Then
                dest = New v4.DataObjectV40.Device.AdminSetting.Network.CIPFiltering()
            End If

            With dest
                With .Admission
                    .IsEnable = source.Admission.IsEnable
                    ' Ranges are appended in source order after any already in dest's list, which
                    ' is not cleared here; an empty source list adds nothing.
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
            '-----------------------------------------------------------------------
            Return dest
        End Function

        ''' <summary>
        ''' Converts one range, not a list, into a new V4.0 object, copying index, start address and
        ''' end address unchanged.
        ''' </summary>
        Public Overloads Shared Function ConvertList(ByVal source As v3.DataObjectV30.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As v4.DataObjectV40.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            Dim obj As New v4.DataObjectV40.Device.AdminSetting.Network.Parameter.CFilteringAddressRange()

            With obj
                .Index = source.Index
                .StartAddress = source.StartAddress
                .EndAddress = source.EndAddress
            End With

            Return obj
        End Function

    End Class
End Namespace
