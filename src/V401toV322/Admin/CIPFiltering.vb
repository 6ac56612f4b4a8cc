' Converts the IP filtering settings from V401 to V322. ConvertItem copies the enable switch of
' the admission and rejection parts and turns each of their address ranges into a new V322 range
' through ConvertList.
Imports V401 = DRADEVIO.bt.psa.v4.DataObjectV401
Imports V322 = DRADEVIO.bt.psa.v4.DataObjectV322
Imports ParameterV401 = DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.Parameter
Imports ParameterV322 = DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Network.Parameter


Namespace V401toV322.Admin
    Public Class CIPFiltering
        ''' <summary>
        ''' Creates dest when it is Nothing. When dest is given, the ranges already in its lists
        ''' stay and the converted ranges are appended after them in source order. The Admission and
        ''' Rejection objects and their lists must already exist on dest.
        ''' </summary>
        Public Shared Function ConvertItem( _
           ByVal source As V401.Device.AdminSetting.Network.CIPFiltering, _
           ByRef dest As V322.Device.AdminSetting.Network.CIPFiltering _
           ) As V322.Device.AdminSetting.Network.CIPFiltering
            Dim intCount As Integer = 0
            If dest Is Nothing Then
                dest = New V322.Device.AdminSetting.Network.CIPFiltering
            End If

            With dest
                ' Admission
                With .Admission
                    .IsEnable = source.Admission.IsEnable

                    ' 制作
                    For intCount = 0 To (source.Admission.AddressRangeList.Count - 1)
                        ' An empty source list makes the range 0 To -1, so the loop body never
                        ' runs.
                        .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList(intCount)))
                    Next
                End With

                ' Rejection
                With .Rejection
                    .IsEnable = source.Rejection.IsEnable

                    ' 制作
                    For intCount = 0 To (source.Rejection.AddressRangeList.Count - 1)
                        .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList(intCount)))
                    Next
                End With
            End With
            Return dest
        End Function
        ''' <summary>
        ''' Copies the index, start address and end address into a fresh V322 range object.
        ''' </summary>
        Public Shared Function ConvertList( _
               ByVal sourceList As ParameterV401.CFilteringAddressRange _
               ) As ParameterV322.CFilteringAddressRange

            Dim dest As New ParameterV322.CFilteringAddressRange
            With dest
                .Index = sourceList.Index
                .StartAddress = sourceList.StartAddress
                .EndAddress = sourceList.EndAddress
            End With
            Return dest
        End Function

    End Class

End Namespace
