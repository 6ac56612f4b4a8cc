' Copies IP filtering settings from V34 to V30 field by field, with no intermediate version.
' ConvertItem fills the permitted and rejected address settings of dest and calls ConvertList for
' each address range.
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network
Imports V34 = DRADEVIO.bt.psa.v4.DataObjectV34
Imports V30 = DRADEVIO.bt.psa.v3.DataObjectV30
Namespace V34toV30.Admin
    Public Class CIPFiltering
        Public Shared Function ConvertItem(ByVal source As v34.Device.AdminSetting.Network.CIPFiltering, ByRef dest As v3.DataObjectV30.Device.AdminSetting.Network.CIPFiltering) As v3.DataObjectV30.Device.AdminSetting.Network.CIPFiltering
            Dim i As Integer = 0

            ' dest is ByRef, so a target created here also reaches the caller through the
            ' argument, not only through the return value.
            If dest Is Nothing Then
                dest = New V30.Device.AdminSetting.Network.CIPFiltering
            End If

            With dest
                '管理者設定／ネットワーク設定／IPフィルタリング設定List
                '許可IPアドレス設定
                With .Admission
                    .IsEnable = source.Admission.IsEnable

                    ' Ranges are appended after any that dest's list already holds. With a Count
                    ' of 3 the loop copies items 0, 1 and 2, and with a Count of 0 it does not
                    ' run.
                    For i = 0 To source.Admission.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList.Item(i)))
                    Next
                End With
                '拒否IPアドレス設定
                With .Rejection
                    .IsEnable = source.Rejection.IsEnable

                    For i = 0 To source.Rejection.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList.Item(i)))
                    Next

                End With

            End With

            Return dest
        End Function


        Public Shared Function ConvertList(ByVal sourceList As v34.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As v3.DataObjectV30.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            ' Each call builds a new V30 range and copies only Index, StartAddress and EndAddress
            ' from the single V34 range passed in.
            Dim range As New V30.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            With range
                .Index = sourceList.Index
                .StartAddress = sourceList.StartAddress
                .EndAddress = sourceList.EndAddress
            End With
            Return range
        End Function

    End Class
End Namespace
