' Converts user-authentication settings, and the Active Directory domain information inside them,
' from V23 to V401. Each object goes through the V23toV30 UserAuth CAuthSetting converter and then
' the V30toV401 one. In both methods the first hop gets Nothing as its destination and the second
' gets the caller's dest.
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter

Namespace V23toV401.UserAuth
    ''' <summary>CAuthSetting変換クラス</summary>
    ''' <remark></remark>
    Public Class CAuthSetting

        ''' <summary>子クラスの形態に変換を行います</summary>
        ''' <param name="source">変換元となるデータオブジェクト</param>
        ''' <param name="dest">変換後となるデータオブジェクト格納先(Nothingの場合、生成して返します)</param>
        ''' <returns></returns>
        ''' <remark></remark>
        Public Shared Function ConvertItem( _
                    ByVal source As bt.psa.v2.DataObjectV23.Device.UserAuth.CAuthSetting, _
                    ByRef dest As bt.psa.v4.DataObjectV401.Device.UserAuth.CAuthSetting _
            ) As bt.psa.v4.DataObjectV401.Device.UserAuth.CAuthSetting

            Dim ret As bt.psa.v4.DataObjectV401.Device.UserAuth.CAuthSetting

            Dim param As bt.psa.v2.DataObjectV23.Device.UserAuth.CAuthSetting = source

            ' The V30 setting exists only as this local intermediate. The ByRef dest is forwarded
            ' to the V401 stage, whose result is what the caller gets back.
            Dim dest30 As bt.psa.v3.DataObjectV30.Device.UserAuth.CAuthSetting = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CAuthSetting.ConvertItem(param, Nothing)

            ret = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV401.UserAuth.CAuthSetting.ConvertItem(dest30, dest)

            Return ret

        End Function

        ''' <summary>Active Directoryドメインの内のフィルタの一覧を詰め替え、返します</summary>
        ''' <param name="source">変換元となるデータオブジェクトの一覧が入ったリスト</param>
        ''' <returns>変換結果を格納した一覧</returns>
        ''' <remark></remark>
        Public Shared Function ConvertList( _
        ByVal source As CActiveDirectoryDomainInfo _
        , ByRef dest As bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) _
                As bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            Dim param As CActiveDirectoryDomainInfo = source
            ' Domain information is converted in the same order: V23 to V30 into a new
            ' intermediate, then V30 to V401 into the caller's dest, with the V401 result
            ' returned.
            Dim dest30 As bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CAuthSetting.ConvertList(param, Nothing)
            Dim ret As bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV401.UserAuth.CAuthSetting.ConvertList(dest30, dest)

            Return ret
        End Function

    End Class
End Namespace
