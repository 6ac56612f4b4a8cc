' Converts V31 authentication-setting data to V30 form by handing each call, arguments unchanged,
' to the shared method of the same name in
' V3.DataConvertV31.UnityToUnity.V31toV30.UserAuth.CAuthSetting. The class keeps no state, and
' neither method adds checks or logic of its own.
Imports VIN30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports VIN31 = DRADEVIO.bt.psa.v3.DataObjectV31

Namespace V31toV30.UserAuth

    '****************************************************************************
    '*  Class Name  :CAuthSetting 
    '*  Description :認証設定情報変換クラス
    '****************************************************************************
    Public Class CAuthSetting

#Region " フレームワーク変換関数群 "

        '****************************************************************************
        '* Method      :ConvertItem							  
        '* Description :アイテムの変換
        '* Parameter   :ARG1 - 変換元オブジェクト
        '*             :ARG2 - 変換先オブジェクト
        '* Return      :変換済みオブジェクト
        '****************************************************************************
        Public Shared Function ConvertItem( _
            ByVal source As VIN31.Device.UserAuth.CAuthSetting, _
            ByRef dest As VIN30.Device.UserAuth.CAuthSetting _
        ) As VIN30.Device.UserAuth.CAuthSetting

            ' The result is exactly what the delegated converter returns. Null handling for source
            ' and dest, and whether dest is filled in place or replaced, are decided there.
            Return V3.DataConvertV31.UnityToUnity.V31toV30.UserAuth.CAuthSetting.ConvertItem(source, dest)

        End Function

        '****************************************************************************
        '* Method      :ConvertList							  
        '* Description :インナークラス変換
        '* Parameter   :ARG1 - 変換元オブジェクト
        '* Return      :変換済みオブジェクト
        '****************************************************************************
        Public Shared Function ConvertList( _
            ByVal source As VIN31.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo _
        ) As VIN30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

            ' Takes a single domain-info object, not a list. The converted object returned comes
            ' straight from the delegate.
            Return V3.DataConvertV31.UnityToUnity.V31toV30.UserAuth.CAuthSetting.ConvertList(source)

        End Function

#End Region

    End Class

End Namespace
