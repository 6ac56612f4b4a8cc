' Converts the administrator IP-filtering setting and its address-range list from V40 to V20 by
' chaining the V40-to-V30, V30-to-V23 and V23-to-V20 converters.
Namespace V40toV20.Admin
''' <summary>
''' 管理者設定情報 ＩＰフィルタリングクラス
''' </summary>
''' <remarks></remarks>
Public Class CIPFiltering
#Region "CIPFilteringItem 項目設定処理"
    ''' <summary>
    ''' アイテム項目設定
    ''' </summary>
    ''' <param name="source">変換元 項目設定</param>
    ''' <param name="dest">変換先 項目設定</param>
    ''' <remarks></remarks>
    Public Shared Function ConvertItem(ByVal source As v4.DataObjectV40.Device.AdminSetting.Network.CIPFiltering,
                                        ByRef dest As v2.DataObject.Device.AdminSetting.Network.CIPFiltering) As v2.DataObject.Device.AdminSetting.Network.CIPFiltering

        ' Intermediate stages are given Nothing as their target; only the V23-to-V20 step receives
        ' the caller's dest.
        Return v2.DataConvertV23.UnityToUnity.V23toV20.Admin.CIPFiltering.ConvertItem(v30toV23.Admin.CIPFiltering.ConvertItem(V40toV30.Admin.CIPFiltering.ConvertItem(source, Nothing), Nothing), dest)

    End Function
#End Region
#Region "CIPFiltering 項目設定処理"
    ''' <summary>
    ''' ＩＰフィルタリングリスト
    ''' </summary>
    ''' <param name="sourceList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertList(ByVal sourceList As v4.DataObjectV40.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As v2.DataObject.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
        ' The address-range list goes through the same three stages with no existing destination
        ' passed, so the result is whatever the final stage returns.
        Return v2.DataConvertV23.UnityToUnity.V23toV20.Admin.CIPFiltering.ConvertList(v30toV23.Admin.CIPFiltering.ConvertList(V40toV30.Admin.CIPFiltering.ConvertList(sourceList)))
    End Function
#End Region
End Class
End Namespace
