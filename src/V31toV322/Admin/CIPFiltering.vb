' Converts V31 IP address filtering settings into V322 form. ConvertItem copies the admission and
' rejection enable flags and converts each address range in their lists through ConvertList, which
' builds one new V322 range from index, start and end address. No state is kept between calls.
Imports VIN31 = DRADEVIO.bt.psa.v3.DataObjectV31
Imports VSI322 = DRADEVIO.bt.psa.v4.DataObjectV322

Namespace V31toV322.Admin

    '****************************************************************************
    '*  Class Name  :CIPFiltering 
    '*  Description :IPアドレスフィルタリング情報変換クラス
    '****************************************************************************
    Public Class CIPFiltering

#Region " フレームワーク変換関数群 "

        '****************************************************************************
        '* Method      :ConvertItem			 				  
        '* Description :アイテムの変換
        '* Parameter   :ARG1 - 変換元オブジェクト
        '*             :ARG2 - 変換先オブジェクト
        '* Return      :変換済みオブジェクト
        '****************************************************************************
        Public Shared Function ConvertItem( _
            ByVal source As VIN31.Device.AdminSetting.Network.CIPFiltering, _
            ByRef dest As VSI322.Device.AdminSetting.Network.CIPFiltering _
        ) As VSI322.Device.AdminSetting.Network.CIPFiltering

            ' i is reused by both loops, and each loop resets it to 0.
            Dim i As Integer = 0
            ' Because dest is ByRef, a destination allocated here is also seen by the caller.
            If dest Is Nothing Then
                dest = New VSI322.Device.AdminSetting.Network.CIPFiltering
            End If
            With dest
                With .Admission
                    .IsEnable = source.Admission.IsEnable
                    ' Converted ranges are appended to whatever AddressRangeList already holds.
                    ' For example, an existing dest with 2 admission ranges plus 3 source ranges
                    ' ends with 5 entries. An empty source list adds nothing.
                    For i = 0 To source.Admission.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList(i)))
                    Next
                End With
                With .Rejection
                    .IsEnable = source.Rejection.IsEnable
                    ' The rejection list follows the same append rule and keeps the source order.
                    For i = 0 To source.Rejection.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList(i)))
                    Next
                End With
            End With
            Return dest

        End Function

        '****************************************************************************
        '* Method      :ConvertList					  
        '* Description :リスト項目の変換
        '* Parameter   :ARG1 - 変換元オブジェクト
        '* Return      :変換済みオブジェクト
        '****************************************************************************
        Public Shared Function ConvertList( _
            ByVal source As VIN31.Device.AdminSetting.Network.Parameter.CFilteringAddressRange _
        ) As VSI322.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            ' A new range object is created on every call. Index is copied from the source as is,
            ' not renumbered to the range's position in the destination list.
            Dim dest As New VSI322.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            With dest
                .Index = source.Index
                .StartAddress = source.StartAddress
                .EndAddress = source.EndAddress
            End With
            Return dest

        End Function

#End Region

    End Class

End Namespace
