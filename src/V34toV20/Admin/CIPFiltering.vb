' Converts IP address access-control settings from V3.4 to V2.0 by passing them through the
' V3.4-to-V3.0, V3.0-to-V2.3 and V2.3-to-V2.0 converters in turn. It does this both for a whole
' setting and for its filtering address range on its own.
Imports DRADEVIO.bt.psa.v2

Namespace V34toV20.Admin

    ''' <summary>
    ''' UC163（IP アドレス アクセスコントロール設定）
    ''' </summary>
    Public Class CIPFiltering

        ''' <summary>
        ''' UC163（IP アドレス アクセスコントロール設定）データ変換処理
        ''' </summary>
        ''' <param name="source">[INP]変換元データ</param>
        ''' <param name="dest">[I/O]変換先データ</param>
        ''' <remarks></remarks>
        Public Shared Shadows Function ConvertItem(ByVal source As DataObjectV34.Device.AdminSetting.Network.CIPFiltering, ByRef dest As DataObject.Device.AdminSetting.Network.CIPFiltering) As DataObject.Device.AdminSetting.Network.CIPFiltering
            Dim objV30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network.CIPFiltering
            Dim objV23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.CIPFiltering
            ' The intermediate destinations are Nothing, so only the final step receives the
            ' caller's dest. dest goes on by reference, which lets that step hand back a
            ' replacement object.
            Dim objV30Dummy As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network.CIPFiltering = Nothing
            Dim objV23Dummy As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.CIPFiltering = Nothing

            ' The steps must run in this order, since each converter takes the version type
            ' produced by the one before it.
            objV30 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V34toV30.Admin.CIPFiltering.ConvertItem(source, objV30Dummy)
            objV23 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.Admin.CIPFiltering.ConvertItem(objV30, objV23Dummy)
            Return DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Admin.CIPFiltering.ConvertItem(objV23, dest)


        End Function


        ''' <summary>
        ''' フィルタリング設定リスト
        ''' </summary>
        ''' <param name="sourceList">[INP]変換元データ</param>
        ''' <remarks></remarks>
        Public Shared Function ConvertList(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            ' The address range is converted with no destination argument. Each step's result is
            ' the next step's input, and the V2.0 result is returned.
            Dim objV30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            Dim objV23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            objV30 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V34toV30.Admin.CIPFiltering.ConvertList(sourceList)
            objV23 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.Admin.CIPFiltering.ConvertList(objV30)
            Return DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Admin.CIPFiltering.ConvertList(objV23)

        End Function

    End Class

End Namespace
