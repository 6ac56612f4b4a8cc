' Converts IP filtering settings and filtering address ranges from V322 objects to V20 ones by
' passing them through the V40 and V23 converters in turn.
Namespace V322toV20.Admin
Public Class CIPFiltering

    ''' <summary>
    ''' アイテム変換
    ''' </summary>
    ''' <param name="source"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 2007.11.09 新規作成　Ver4.0対応
    ''' </history>
    Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Network.CIPFiltering, ByRef dest As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.CIPFiltering) As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.CIPFiltering

        Dim objV23IPF As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.CIPFiltering
        ' The V40 and V23 intermediates are created fresh for this call, because each inner stage
        ' receives Nothing as its destination.
        objV23IPF = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV23.Admin.CIPFiltering.ConvertItem(V322toV40.Admin.CIPFiltering.ConvertItem(source, Nothing), Nothing)
        ' Only the last stage receives the caller's dest, which is passed on ByRef.
        ConvertItem = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Admin.CIPFiltering.ConvertItem(objV23IPF, dest)

    End Function

    ''' <summary>
    ''' リストコピー
    ''' </summary>
    ''' <param name="sourceList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' 2007.11.09 新規作成　Ver4.0対応
    ''' </history>
    Public Shared Function ConvertList(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

        Dim objV23List As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
        ' The address range takes the same three-stage path, with no destination object involved
        ' at any stage.
        objV23List = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV23.Admin.CIPFiltering.ConvertList(V322toV40.Admin.CIPFiltering.ConvertList(sourceList))
        ConvertList = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Admin.CIPFiltering.ConvertList(objV23List)

    End Function

End Class
End Namespace
