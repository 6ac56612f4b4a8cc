' Converts V2.0 IP filtering settings, and the list of permitted address ranges inside them, to
' the V3.2 types. It does this by chaining the V2.0-to-V2.3, V2.3-to-V3.0 and V3.0-to-V3.2
' conversions, innermost first. Both methods are Shared, keep no state and rethrow any stage's
' exception unchanged.
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Network
Namespace V20toV32.Admin
    ''' <summary>
    '''   CIPFilteringクラスコレクションの相互変換を行います
    ''' </summary>
    Public Class CIPFiltering
        '----------------------------------------------------------------------------------------------
        '   機能：V3.2のCIPFiltering型クラスに変換する関数 
        '   引数：source    変換元のV2.0CIPFiltering型クラス
        '       ：dest      変換先のV3.2CIPFiltering型クラス
        '   戻値：変換先のCIPFiltering型クラス
        '       データを変換し、変換後のクラスインスタンスを返します
        '   機能説明：
        '       設定されているデータを変換後のクラスを返します
        '----------------------------------------------------------------------------------------------
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.CIPFiltering, ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Network.CIPFiltering) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Network.CIPFiltering
            Try
                ' The two intermediate stages get Nothing as their destination, so the caller's
                ' dest is handed only to the final V3.0-to-V3.2 stage, whose return value becomes
                ' the result.
                Return V30toV32.Admin.CIPFiltering.ConvertItem(V23toV30.Admin.CIPFiltering.ConvertItem(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Admin.CIPFiltering.ConvertItem(source, Nothing), Nothing), dest)
            Catch ex As Exception
                Throw
            End Try
        End Function

        '----------------------------------------------------------------------------------------------
        '   機能：フィルタリング許可アドレスリストの変換
        '   引数：source    変換元の許可アドレスリスト
        '   戻値：変換された許可アドレスリスト
        '----------------------------------------------------------------------------------------------
        Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As Parameter.CFilteringAddressRange
            Try
                ' ConvertList takes no destination argument. Each stage returns a range list that
                ' the next stage takes as input, and the last stage's list is returned.
                Return V30toV32.Admin.CIPFiltering.ConvertList(V23toV30.Admin.CIPFiltering.ConvertList(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Admin.CIPFiltering.ConvertList(source)))
            Catch ex As Exception
                Throw
            End Try
        End Function

    End Class
End Namespace
