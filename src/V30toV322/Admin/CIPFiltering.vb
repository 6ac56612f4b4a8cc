' Converts V30 IP filtering settings into V322 form. ConvertItem copies the enable flag of the
' admission side and of the rejection side. It then passes each address range on each side to
' ConvertList, which builds a new V322 range for it.
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Network

Imports DataObjV30 = DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network
Imports DataConvV30 = DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common
Imports DataObjV322 = DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Network
Imports DataConvV322 = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common

Namespace V30toV322.Admin
Public Class CIPFiltering

    '==============================================
    'Method     :Public Shared Function ConvertItem(source As DataObjV30.CIPFiltering) As DataObjV322.CIPFiltering
    '--------------------------------------------------
    'Implements : ConvertItem
    'Variable   : source I/ - 変換元
    '--------------------------------------------------
    '2016.11.21 V4.1対応データ変換
    '==============================================
    Public Shared Function ConvertItem(source As DataObjV30.CIPFiltering, ByRef dest As DataObjV322.CIPFiltering) As DataObjV322.CIPFiltering

        Dim intCount As Integer = 0

        ' dest is ByRef: a Nothing argument is replaced by a new object that the caller also sees;
        ' otherwise the given object is filled.
        If dest Is Nothing Then
            dest = New DataObjV322.CIPFiltering()
        End If

        With dest
            With .Admission
                .IsEnable = source.Admission.IsEnable                                               'Mandatory
                ' Ranges are appended, so ranges already in a passed-in dest stay ahead of the
                ' converted ones. An empty source list leaves the loop unentered, since it runs 0
                ' To -1.
                For intCount = 0 To source.Admission.AddressRangeList.Count - 1
                    .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList(intCount)))
                Next
            End With
            With .Rejection
                .IsEnable = source.Rejection.IsEnable                                               'Mandatory
                For intCount = 0 To source.Rejection.AddressRangeList.Count - 1
                    .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList(intCount)))
                Next
            End With
        End With

        Return dest

    End Function

    '==============================================
    'Method     :Public Shared Function ConvertList(source As DataObjV30.CFilteringAddressRange) _
    '           :           As DataObjV322.CFilteringAddressRange
    '--------------------------------------------------
    'Implements : ConvertList
    'Variable   : source I/ - 変換元
    '--------------------------------------------------
    '2016.11.21 V4.1対応データ変換
    '==============================================
    Public Shared Function ConvertList(source As DataObjV30.Parameter.CFilteringAddressRange) _
                           As DataObjV322.Parameter.CFilteringAddressRange

        ' Each call yields a new range object. Index, StartAddress and EndAddress are copied
        ' without checking their order or format.
        Dim dest As New DataObjV322.Parameter.CFilteringAddressRange()
        With dest
            .Index = source.Index
            .StartAddress = source.StartAddress
            .EndAddress = source.EndAddress
        End With
        Return dest

    End Function

End Class
End Namespace
