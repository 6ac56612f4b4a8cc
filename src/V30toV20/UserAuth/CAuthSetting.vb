' Converts user-authentication function settings and Active Directory domain information from V30
' to V20 by way of V23. It uses the v4 V30toV23 converter first and the v2 V23toV20 converter
' second. Both methods are stateless, and the V23 object exists only during the call.
Imports DataObjectV30_UserAuth = DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth
Imports DataObjectV20_UserAuth = DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth
Imports DataObjectV23_Dev = DRADEVIO.bt.psa.v2.DataObjectV23.Device
Imports DataConvertV23_UserAuth = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth

Namespace V30toV20.UserAuth
    Public Class CAuthSetting
        '----------------------------------------------------
        'データクラス変換メソッド
        '----------------------------------------------------
        ''' <summary>
        ''' ユーザー認証機能設定のデータブジェクトを変換する。
        ''' </summary>
        ''' <param name="source">変換元データブジェクト</param>
        ''' <param name="dest">変換先データブジェクト</param>
        ''' <returns>変換後データブジェクト</returns>
        ''' <remarks>
        ''' </remarks>
        Public Shared Function ConvertItem(ByVal source As DataObjectV30_UserAuth.CAuthSetting, ByRef dest As DataObjectV20_UserAuth.CAuthSetting) As DataObjectV20_UserAuth.CAuthSetting

            ' objTemp2 is Nothing, so the V23 object comes from the first stage's return; dest is
            ' forwarded only to the V23toV20 stage.
            Dim objSrc As DataObjectV30_UserAuth.CAuthSetting = source
            Dim objRet As DataObjectV20_UserAuth.CAuthSetting
            Dim objTemp1 As DataObjectV23_Dev.UserAuth.CAuthSetting
            Dim objTemp2 As DataObjectV23_Dev.UserAuth.CAuthSetting = Nothing

            '一旦バージョン間で等しいものへ変換
            objTemp1 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth.CAuthSetting.ConvertItem(objSrc, objTemp2)

            'V20へ変換
            objRet = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CAuthSetting.ConvertItem(objTemp1, dest)

            Return objRet

        End Function

        'ADドメイン情報

        ''' <summary>
        ''' ADドメイン情報を変換する
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DataObjectV20_UserAuth.Parameter.CActiveDirectoryDomainInfo
            '一旦バージョン間で等しいものへ変換
            Dim objTemp As DataObjectV23_Dev.UserAuth.Parameter.CActiveDirectoryDomainInfo
            ' The alias DataConvertV23_UserAuth resolves to the V30toV23 UserAuth converter in the
            ' v4 DataConvertV401 package. This is therefore the same first stage that ConvertItem
            ' calls by its full name.
            objTemp = DataConvertV23_UserAuth.CAuthSetting.ConvertList(source)
            'V20へ変換
            Dim dst As DataObjectV20_UserAuth.Parameter.CActiveDirectoryDomainInfo = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CAuthSetting.ConvertList(objTemp)
            ' No destination is taken, so the V20 domain information is whatever the V23toV20
            ' ConvertList builds from the intermediate.
            Return dst
        End Function

    End Class
End Namespace
