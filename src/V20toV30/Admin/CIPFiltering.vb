' Converts IP filtering settings and their address-range parameter from v2 to V30. Each one is
' chained through the V20toV23 and V23toV30 converters of the same name, with a V23 object as the
' intermediate.
Namespace V20toV30.Admin
    Public Class CIPFiltering

        ''' <summary>
        ''' IPフィルタリング
        ''' </summary>
        ''' <param name="source">元オブジェクト</param>
        ''' <param name="dest">Nothing</param>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.CIPFiltering, _
                                           ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network.CIPFiltering _
                                           ) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network.CIPFiltering

            ' The inner call runs first with Nothing as its dest. Its V23 result and the caller's
            ' dest then feed the V30 conversion.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Admin.CIPFiltering.ConvertItem( _
                                                    DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Admin.CIPFiltering.ConvertItem(source, Nothing), dest)
        End Function

        ''' <summary>
        ''' ＩＰフィルタリング(範囲)
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.Parameter.CFilteringAddressRange _
                                           ) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            ' There is no dest parameter here. The range is converted in two nested steps, and the
            ' V30 object from the second step is the only output.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Admin.CIPFiltering.ConvertList( _
                                DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Admin.CIPFiltering.ConvertList(source))

        End Function

    End Class
End Namespace
