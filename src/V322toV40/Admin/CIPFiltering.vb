Imports KMP = DRADEVIO.bt.psa.v4

Namespace V322toV40.Admin
    ''' <summary>
    ''' Provides functions to convert form DataObjectV322 to DataObjectV40.
    ''' </summary>
    Public Class CIPFiltering

        ''' <summary>
        ''' This function converts DataObjectV322 object to DataObjectV40 for CIPFiltering
        ''' </summary>
        ''' <param name="source">Object to be converted</param>
        ''' <param name="dest">Object after convert</param>
        ''' <returns>Returns destination object after convert</returns>
        Public Shared Function ConvertItem(source As KMP.DataObjectV322.Device.AdminSetting.Network.CIPFiltering, _
                                           ByRef dest As KMP.DataObjectV40.Device.AdminSetting.Network.CIPFiltering) _
                                           As KMP.DataObjectV40.Device.AdminSetting.Network.CIPFiltering
            Dim i As Integer = 0
            ' A Nothing dest is replaced by a new object, which reaches the caller through ByRef.
            If dest Is Nothing Then
                dest = New KMP.DataObjectV40.Device.AdminSetting.Network.CIPFiltering()
            End If
            With dest
                With .Admission
                    .IsEnable = source.Admission.IsEnable
                    ' Ranges are appended to the list already on dest, so ranges it held before
                    ' stay ahead of the source ones. An empty source list adds nothing, because
                    ' the loop runs zero times.
                    For i = 0 To source.Admission.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList(i)))
                    Next i
                End With

                ' The rejection list is handled the same way as the admission list, with its own
                ' enable flag.
                With .Rejection
                    .IsEnable = source.Rejection.IsEnable
                    For i = 0 To source.Rejection.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList(i)))
                    Next i
                End With
            End With
            Return dest
        End Function

        ''' <summary>
        ''' This function converts DataObjectV322.CFilteringAddressRange object
        ''' to DataObjectV40.CFilteringAddressRange for CFilteringAddressRang.
        ''' </summary>
        ''' <param name="sourceList">Object to be converted</param>
        ''' <returns>Returns destination object after convert</returns>
        Public Shared Function ConvertList(sourceList As KMP.DataObjectV322.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As KMP.DataObjectV40.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            ' Creates a new range object on every call, with Index, StartAddress and EndAddress
            ' copied as they are.
            Dim destList = New KMP.DataObjectV40.Device.AdminSetting.Network.Parameter.CFilteringAddressRange()
            With destList
                .Index = sourceList.Index
                .StartAddress = sourceList.StartAddress
                .EndAddress = sourceList.EndAddress
            End With
            Return destList
        End Function
    End Class
End Namespace
