' Converts the administrator's IP filtering network settings from the v2 model to the v3.4 model.
' Each method chains three stage converters, innermost first: v2 to v2.3, v2.3 to v3.0, and v3.0
' to v3.4. Each stage's result feeds the next, and the last stage's result is returned.
Imports DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network
Imports DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.Parameter
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network.Parameter

Namespace V20toV34.Admin

    '[機能]管理者用 ネットワーク設定 IPフィルタリング設定のデータ変換を行う
    Public Class CIPFiltering

        '[機能] CIPFiltering(v2) → CIPFiltering(v3.4) へ変換し 設定する
        Public Overloads Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.CIPFiltering, _
                                            ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network.CIPFiltering) _
        As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network.CIPFiltering


            ' The intermediate stages start from Nothing, so dest reaches only the v3.0-to-v3.4
            ' ConvertItem. The object that call returns is the result.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV34.Admin.CIPFiltering.ConvertItem( _
                      DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Admin.CIPFiltering.ConvertItem( _
                      DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Admin.CIPFiltering.ConvertItem(source, Nothing), Nothing), dest)
        End Function

        '[機能]管理者用 ネットワーク設定 IPフィルタリング設定時のアドレス範囲リストをコピーする
        Public Overloads Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) _
        As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            ' This conversion takes no destination. The address range is converted through all
            ' three stages using only their single-argument ConvertList, and the v3.4 range from
            ' the last stage is returned.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV34.Admin.CIPFiltering.ConvertList( _
                      DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Admin.CIPFiltering.ConvertList(
                      DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Admin.CIPFiltering.ConvertList(source)))
        End Function
    End Class

End Namespace
