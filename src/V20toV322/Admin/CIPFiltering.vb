' Converts IP filtering settings from v2.0 to v3.22 by chaining three converters: v2.0 to v2.3,
' v2.3 to v4.0, then v4.0 to v3.22. Each method builds the intermediate objects internally and
' returns what the last stage returns.
Imports V20 = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Admin
Imports V40 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV40.Admin
Imports V322 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV322.Admin
Imports Data322 = DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Network
Imports Data20 = DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network


Namespace V20toV322.Admin
    ''' <summary>
    '''  IPフィルタリングのコンバートクラス
    ''' </summary>
    Public Class CIPFiltering
        ''' <summary>
        '''  本体設定情報のIPフィルタリングクラスを変換する
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As Data20.CIPFiltering, ByRef dest As Data322.CIPFiltering) As Data322.CIPFiltering
            Dim Result As Data322.CIPFiltering

            Dim Result_V40 As DataObjectV40.Device.AdminSetting.Network.CIPFiltering

            ' Only the v4.0 to v3.22 stage receives the caller's dest; the earlier stages are
            ' given Nothing.
            Result_V40 = V40.CIPFiltering.ConvertItem(V20.CIPFiltering.ConvertItem(source, Nothing), Nothing)

            Result = V322.CIPFiltering.ConvertItem(Result_V40, dest)

            Return Result
        End Function
        ''' <summary>
        '''  本体設定情報のIPフィルタリング範囲クラスコレクションを構築する
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As Data20.Parameter.CFilteringAddressRange) As Data322.Parameter.CFilteringAddressRange
            Dim Result As Data322.Parameter.CFilteringAddressRange
            Dim Result_V40 As DataObjectV40.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            ' The filtering address range has no destination parameter, so each stage builds its
            ' own result from the previous stage's output.
            Result_V40 = V40.CIPFiltering.ConvertList(V20.CIPFiltering.ConvertList(source))

            Result = V322.CIPFiltering.ConvertList(Result_V40)

            Return Result
        End Function
    End Class
End Namespace
