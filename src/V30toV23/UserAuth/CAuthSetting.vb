' Forwards V30-to-V23 conversion of authentication settings and of Active Directory domain
' information to the same-named CAuthSetting converter in the v3 DataConvertV30 V30toV23 UserAuth
' namespace, adding no checks or state of its own.
Imports DRADEVIO.bt.psa.v2
Imports DRADEVIO.bt.psa.v2.DataObjectV23
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v3.DataObjectV30
Imports DRADEVIO.bt.psa.v3.DataConvertV30

Namespace V30toV23.UserAuth
Public Class CAuthSetting
    ''' <summary>
    ''' Authユーザー設定情報を変換
    ''' </summary>
    ''' <param name="source">V30 Authユーザー設定情報オブジェクト</param>
    ''' <param name="dest">V23 Authユーザー設定情報オブジェクト</param>
    ''' <returns>V23 Authユーザー設定情報オブジェクト</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CAuthSetting, ByRef dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CAuthSetting) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CAuthSetting
        ' dest is passed on as received, and any handling of a Nothing target is the v3
        ' converter's.
        Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV23.UserAuth.CAuthSetting.ConvertItem(source, dest)
    End Function

    ''' <summary>
    ''' AD認証ドメイン情報リストを変換
    ''' </summary>
    ''' <param name="source">V30 AD認証ドメイン情報</param>
    ''' <returns>V23 AD認証ドメイン情報リスト</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
        ' Takes no target, so the V23 domain information returned is built by the v3 converter
        ' from source alone.
        Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV23.UserAuth.CAuthSetting.ConvertList(source)
    End Function
End Class
End Namespace
