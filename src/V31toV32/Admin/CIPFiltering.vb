' Converts the IP filtering settings from V31 to V32. It copies the admission and rejection enable
' flags and rebuilds each address range as a new V32 range object through ConvertList.
Namespace V31toV32.Admin

    ''' <summary>
    ''' IPフィルタリング変換（V31 → V32）
    ''' </summary>
    Public Class CIPFiltering

        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Network.CIPFiltering, _
                                           ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Network.CIPFiltering) _
                                           As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Network.CIPFiltering

            ' カウンタ
            Dim i As Integer = 0

            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Network.CIPFiltering
            End If

            ' Ranges are appended to the lists already on dest, so an existing dest keeps its
            ' earlier ranges, and converting into it twice would repeat them. The Admission and
            ' Rejection objects themselves must already exist on dest.
            With dest
                ' 受入 
                With .Admission
                    .IsEnable = source.Admission.IsEnable '受入設定
                    For i = 0 To source.Admission.AddressRangeList.Count - 1 '受入アドレス範囲リスト
                        .AddressRangeList.Add((ConvertList(source.Admission.AddressRangeList.Item(i))))
                    Next i
                End With

                ' 拒否 
                With .Rejection
                    .IsEnable = source.Rejection.IsEnable '拒否設定
                    For i = 0 To source.Rejection.AddressRangeList.Count - 1 '拒否アドレス範囲リスト
                        .AddressRangeList.Add((ConvertList(source.Rejection.AddressRangeList.Item(i))))
                    Next i
                End With
            End With
            Return dest
        End Function

        '----- 関数 ----
        Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) _
                                            As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            ' Each call returns a new object, so the V32 lists never share range instances with
            ' the V31 lists, and Index is carried over unchanged.
            Dim dest As New DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            With dest
                .Index = source.Index
                .StartAddress = source.StartAddress
                .EndAddress = source.EndAddress
            End With
            Return dest
        End Function
    End Class

End Namespace
