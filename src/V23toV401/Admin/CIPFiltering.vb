' Converts IP filtering settings, and the address-range lists inside them, from V23 to V401. Each
' object is routed through the V23toV30 Admin CIPFiltering converter and then the V30toV401 one.
' The two methods share no state and can be called independently.
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.Parameter

Namespace V23toV401.Admin

    ''' <summary>IP_Filter変換クラス</summary>
    ''' <remark></remark>
    Public Class CIPFiltering

        ''' <summary>子クラスの形態に変換を行います</summary>
        ''' <param name="source">変換元となるデータオブジェクト</param>
        ''' <param name="dest">変換後となるデータオブジェクト格納先(Nothingの場合、生成して返します)</param>
        ''' <returns></returns>
        ''' <remark></remark>
        Public Shared Function ConvertItem( _
                    ByVal source As bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.CIPFiltering, _
                    ByRef dest As bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.CIPFiltering _
            ) As bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.CIPFiltering

            Dim ret As bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.CIPFiltering

            Dim param As bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.CIPFiltering = source

            ' The V30 intermediate is obtained with Nothing as its destination, so only the
            ' caller's dest takes part in the final V401 conversion.
            Dim dest30 As bt.psa.v3.DataObjectV30.Device.AdminSetting.Network.CIPFiltering = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Admin.CIPFiltering.ConvertItem(param, Nothing)

            ret = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV401.Admin.CIPFiltering.ConvertItem(dest30, dest)

            Return ret

        End Function

        ''' <summary>IP Funteringの内のフィルタの一覧を詰め替え、返します</summary>
        ''' <param name="source">変換元となるデータオブジェクトの一覧が入ったリスト</param>
        ''' <returns>変換結果を格納した一覧</returns>
        ''' <remark></remark>
        Public Shared Function ConvertList(ByVal source As CFilteringAddressRange) As _
        bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            ' Neither stage of ConvertList takes a destination argument, so each call returns a
            ' range list produced by the V30toV401 stage rather than filling one supplied by the
            ' caller.
            Dim v30 As bt.psa.v3.DataObjectV30.Device.AdminSetting.Network.Parameter.CFilteringAddressRange = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.Admin.CIPFiltering.ConvertList(source)


            Dim ret As bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.Parameter.CFilteringAddressRange = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV401.Admin.CIPFiltering.ConvertList(v30)

            Return ret


        End Function

    End Class
End Namespace
