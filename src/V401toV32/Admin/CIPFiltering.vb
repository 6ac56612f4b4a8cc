' Converts IP filtering settings from the V401 model to the V32 model. ConvertItem copies the
' enabled flag of the admission and rejection rules and maps each of their address ranges through
' ConvertList, which copies index, start and end address unchanged.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V401toV32.Common

Namespace V401toV32.Admin
    Public Class CIPFiltering

        '*************************************************************************
        '機能　：Unity(PSA3Ver4.01)からUnity(PSA3Ver3.2)へ変換
        '*************************************************************************
        Public Overloads Shared Function ConvertItem(ByVal source As V4.DataObjectV401.Device.AdminSetting.Network.CIPFiltering _
                                                                                                    , ByRef dest As V3.DataObjectV32.Device.AdminSetting.Network.CIPFiltering) _
                                                                                                                    As V3.DataObjectV32.Device.AdminSetting.Network.CIPFiltering
            Dim i As Integer = 0

            ' A dest passed in is filled in place and returned; for Nothing a new object is
            ' created and written back through ByRef.
            If dest Is Nothing Then
                dest = New V3.DataObjectV32.Device.AdminSetting.Network.CIPFiltering
            End If

            With dest

                With .Admission
                    .IsEnable = source.Admission.IsEnable

                    ' Ranges are appended to dest's existing lists, not swapped in, so a reused
                    ' dest keeps its earlier ranges ahead of the new ones. For an empty source
                    ' list the loop runs zero times.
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

        Public Overloads Shared Function ConvertList(ByVal sourceList As V4.DataObjectV401.Device.AdminSetting.Network.Parameter.CFilteringAddressRange _
                                                                                ) As V3.DataObjectV32.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            ' Each call builds a new V32 range, so destination ranges never share an object with
            ' the source ranges.
            Dim dest As New V3.DataObjectV32.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            With dest
                .Index = sourceList.Index
                .StartAddress = sourceList.StartAddress
                .EndAddress = sourceList.EndAddress
            End With

            Return dest
        End Function
    End Class
End Namespace
