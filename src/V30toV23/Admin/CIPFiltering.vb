' Forwards V30-to-V23 conversion of the administrator IP filtering settings and their
' address-range lists to the same-named converter in the v3 DataConvertV30 V30toV23 Admin
' namespace. Nothing is added or checked here, so every rule on source, dest and range content
' belongs to that converter.
Imports DRADEVIO.bt.psa.v2
Imports DRADEVIO.bt.psa.v2.DataObjectV23
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.Parameter

Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v3.DataObjectV30
Imports DRADEVIO.bt.psa.v3.DataConvertV30

Namespace V30toV23.Admin
Public Class CIPFiltering

    ''' <summary>
    ''' 管理者パラメータのIP制限オブジェクトを変換するメソッド
    ''' </summary>
    ''' <param name="source">Ver3.0 IP制限フィルタリング</param>
    ''' <param name="dest">Ver2.3 IP制限フィルタリング</param>
    ''' <returns></returns>
    Public Overloads Shared Function ConvertItem( _
        ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network.CIPFiltering, _
        ByRef dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.CIPFiltering) _
        As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.CIPFiltering
        ' The V23 filtering object returned is the v3 converter's, and dest is passed on exactly
        ' as received.
        Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV23.Admin.CIPFiltering.ConvertItem(source, dest)
    End Function

    ''' <summary>
    ''' IP制限範囲リストオブジェクトを変換するメソッド
    ''' </summary>
    ''' <param name="sourceList">Ver3.0 IP制限範囲リスト</param>
    ''' <returns>Ver2.3 IP制限範囲リスト</returns>
    Public Overloads Shared Function ConvertList( _
        ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) _
        As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
        ' Takes no target, so the V23 range object returned is always the one the v3 converter
        ' produces from sourceList.
        Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV23.Admin.CIPFiltering.ConvertList(sourceList)
    End Function

End Class
End Namespace
