' Forwards V23 to V30 IP-filtering conversion to the matching DataConvertV30 converter without
' adding logic or keeping state.
Imports DefV23 = DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting
Imports DefV30 = DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting

Imports ConvV23 = DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V23toV30.Admin.CIPFiltering

Namespace V23toV30.Admin
    ''' <summary>
    ''' CIPFiltering ConvertClass
    ''' </summary>
    Public Class CIPFiltering
        ''' <summary>
        ''' アイテム変換
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
         Public Shared Function ConvertItem(source As DefV23.Network.CIPFiltering, ByRef dest As DefV30.Network.CIPFiltering) As DefV30.Network.CIPFiltering
             ' The source and the ByRef dest go straight to the delegate, and its V30 filtering
             ' object is returned.
             Return ConvV23.ConvertItem(source, dest)
         End Function

        ''' <summary>
        ''' 範囲情報のコレクション変換
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        Public Shared Function ConvertList(source As DefV23.Network.Parameter.CFilteringAddressRange) As DefV30.Network.Parameter.CFilteringAddressRange
            ' Takes no destination, so the returned V30 address-range object is the only output.
            Return ConvV23.ConvertList(source)
        End Function
    End Class
End Namespace
