Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter

Namespace V23toV40.UserAuth
    ''' <summary>
    ''' No fields are declared, so both shared methods work only on their arguments and the locals
    ''' they create.
    ''' </summary>
    Public Class CAuthSetting


        ''' <summary>
        ''' V23のCAuthSettingをV4へ変換
        ''' </summary>
        ''' <param name="source">変更元：V23のCAuthSeting</param>
        ''' <param name="dest">設定先：V40のCAuthSetting</param>
        ''' <returns>V40.CAuthSetting</returns>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CAuthSetting, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CAuthSetting) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CAuthSetting
            '変換先作成
            '中間バージョンのインスタンスを作成
            Dim retV30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CAuthSetting = Nothing
            '変換後バージョンのインスタンスを作成
            Dim retV40 As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CAuthSetting = Nothing

            'V2.3 -> V30
            retV30 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CAuthSetting.ConvertItem(source, Nothing)

            'V30→変換後バージョンのAuthSettingへ
            retV40 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.UserAuth.CAuthSetting.ConvertItem(retV30, dest)

            ' The returned object comes from the V30toV40 converter and is the one the caller
            ' should rely on, whether or not that converter filled the supplied dest.
            Return retV40

        End Function


        ''' <summary>
        ''' V2.3のCActiveDirectoryDomainInfoをV40へ変換
        ''' </summary>
        ''' <param name="source">変更元：v2.3のCActiveDirectoryDomainInfo</param>
        ''' <param name="dest">設定先：V40のCActiveDirectoryDomainInfo</param>
        ''' <returns>V40.CActiveDirectoryDomainInfo</returns>
        Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            '変更先作成

            '中間インスタンスを作成する
            Dim retV30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo = Nothing
            '変換後バージョンのインスタンスを作成する
            Dim retV40 As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo = Nothing

            'V2.3 -> V3
            retV30 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CAuthSetting.ConvertList(source, Nothing)
            'V3 -> V4
            retV40 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.UserAuth.CAuthSetting.ConvertList(retV30, dest)

            ' Despite its name, this method converts one domain information object rather than a
            ' list, using the same two calls as ConvertItem.
            Return retV40
        End Function

    End Class
End Namespace
