' Copies V31 IP filtering settings into V40 form. ConvertItem copies the admission and rejection
' enable switches and passes each address range through ConvertList. ConvertList builds a new V40
' range holding the same index, start address and end address.
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device
Imports DRADEVIO.bt.psa.v3.DataObjectV31.Device

Namespace V31toV40.Admin
    ''' <summary>
    ''' クラス名     : clsSettingOfAddingIPFiltering
    ''' </summary>
    ''' <remarks>
    ''' IPFilteringオブジェクトの場合、V2.0、V2.2、V2.3共に構造は変わっていないが、
    ''' Admission配下、Rejection配下に存在するAddressRangeListのStartIdxは0となる
    ''' </remarks>
    Public Class CIPFiltering
        Public Shared Function ConvertItem(ByVal source As DataObjectV31.Device.AdminSetting.Network.CIPFiltering, _
                                    ByRef dest As DataObjectV40.Device.AdminSetting.Network.CIPFiltering) As DataObjectV40.Device.AdminSetting.Network.CIPFiltering
            ' Because the start is 0, every range in each source list is copied.
            Const StartIdx As Integer = 0
            If dest Is Nothing Then
                dest = New DataObjectV40.Device.AdminSetting.Network.CIPFiltering
            End If
            With dest
                With .Admission
                    .IsEnable = source.Admission.IsEnable
                    ' Ranges are appended to the existing list on dest, which is not cleared
                    ' first. A dest that already holds ranges keeps them ahead of the copied ones,
                    ' and an empty source list adds nothing.
                    For idx As Integer = StartIdx To source.Admission.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList(idx)))
                    Next
                    'Rengeは1までしか登録できないが
                    '　変更しても登録されない為、初期化する必要なし
                End With
                With .Rejection
                    .IsEnable = source.Rejection.IsEnable
                    For idx As Integer = StartIdx To source.Rejection.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList(idx)))
                    Next
                    'Rengeは1までしか登録できないが
                    '　変更しても登録されない為、初期化する必要なし
                End With
            End With

            Return dest
        End Function

        Public Shared Function ConvertList(ByVal source As DataObjectV31.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) _
                                As DataObjectV40.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            ' Each call returns a new V40 object, so the V40 list never holds the V31 range
            ' objects themselves.
            Dim dest As New DataObjectV40.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            With dest
                .Index = source.Index
                .StartAddress = source.StartAddress
                .EndAddress = source.EndAddress
            End With
            Return dest
        End Function

    End Class
End Namespace
