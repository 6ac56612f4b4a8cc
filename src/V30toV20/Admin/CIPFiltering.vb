' Converts IP-filtering settings and their address-range data from V30 to V20. It first applies
' the V30toV23 converter of the v4 DataConvertV401 package, then the V23toV20 converter of the v2
' DataConvertV23 package. Both methods are stateless and keep the V23 object local to the call.
Imports DataObjectV30_Dev = DRADEVIO.bt.psa.v3.DataObjectV30.Device
Imports DataObjectV20_Dev = DRADEVIO.bt.psa.v2.DataObject.Device
Imports DataObjectV23_Dev = DRADEVIO.bt.psa.v2.DataObjectV23.Device
Imports DataConvertV40_Admin = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.Admin

Namespace V30toV20.Admin
    ''' <summary>
    ''' IPフィルタリング
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Class CIPFiltering

        '----------------------------------------------------
        'データブジェクト変換メソッド
        '----------------------------------------------------
        ''' <summary>
        ''' IPフィルタリングのデータブジェクトを変換する。
        ''' </summary>
        ''' <param name="source">変換元データブジェクト</param>
        ''' <param name="dest">変換先データブジェクト</param>
        ''' <returns>変換後データブジェクト</returns>
        ''' <remarks>
        ''' </remarks>
        Public Shared Function ConvertItem(ByVal source As DataObjectV30_Dev.AdminSetting.Network.CIPFiltering, ByRef dest As DataObjectV20_Dev.AdminSetting.Network.CIPFiltering) As DataObjectV20_Dev.AdminSetting.Network.CIPFiltering

            ' The first stage receives Nothing as its destination, so the V23 object is whatever
            ' it returns; the caller's dest reaches only the V23toV20 stage.
            Dim objSrc As DataObjectV30_Dev.AdminSetting.Network.CIPFiltering = source
            Dim objRet As DataObjectV20_Dev.AdminSetting.Network.CIPFiltering
            Dim objTemp1 As DataObjectV23_Dev.AdminSetting.Network.CIPFiltering
            Dim objTemp2 As DataObjectV23_Dev.AdminSetting.Network.CIPFiltering = Nothing


            '一旦バージョン間で等しいものへ変換
            objTemp1 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.Admin.CIPFiltering.ConvertItem(objSrc, objTemp2)

            'V20へ変換
            objRet = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Admin.CIPFiltering.ConvertItem(objTemp1, dest)

            Return objRet

        End Function

        '----------------------------------------------------
        'Listデータブジェクト変換メソッド
        '----------------------------------------------------
        ''' <summary>
        ''' IPフィルタリングのアドレス範囲List情報を変換する。
        ''' </summary>
        ''' <param name="sourceList">変換元データブジェクト List</param>
        ''' <returns>変換後データブジェクト List</returns>
        ''' <remarks>
        ''' </remarks>
        Public Shared Function ConvertList(ByVal sourceList As DataObjectV30_Dev.AdminSetting.Network.Parameter.CFilteringAddressRange) As DataObjectV20_Dev.AdminSetting.Network.Parameter.CFilteringAddressRange

            ' Unlike ConvertItem, this method takes no destination: each stage returns its own
            ' address-range object, and the caller receives the one made by the V23toV20
            ' ConvertList.
            Dim objTemp As DataObjectV23_Dev.AdminSetting.Network.Parameter.CFilteringAddressRange
            Dim objRet As DataObjectV20_Dev.AdminSetting.Network.Parameter.CFilteringAddressRange

            '一旦バージョン間で等しいものへ変換
            objTemp = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.Admin.CIPFiltering.ConvertList(sourceList)

            'V20へ変換
            objRet = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.Admin.CIPFiltering.ConvertList(objTemp)

            ' The V20 address range returned here is derived only from the V23 intermediate, never
            ' directly from the V30 source.
            Return objRet

        End Function

    End Class

End Namespace
