' Converts user authentication and department management settings, including the Active Directory
' domain info, from V23 to V34. It chains the V23toV30 and V30toV34 converters of the same name.
' The V30 objects are per-call intermediates, and only the final stage gets the caller's dest.
Imports KOV2 = DRADEVIO.bt.psa.v2.DataObjectV23
Imports KOV30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports KOV31 = DRADEVIO.bt.psa.v3.DataObjectV31
Imports KOV32 = DRADEVIO.bt.psa.v3.DataObjectV32
Imports KOV34 = DRADEVIO.bt.psa.v4.DataObjectV34
Imports KOV40 = DRADEVIO.bt.psa.v5.DataObjectV40
Imports KOV401 = DRADEVIO.bt.psa.v5.DataObjectV401

Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV34
Namespace V23toV34.UserAuth
Public Class CAuthSetting


  ''' <summary>ユーザー認証・部門管理情報の変換を行う（Ｖ23->Ｖ34）</summary>
  ''' <param name="source">データ変換元情報</param>
  ''' <param name="dest">データ変換先情報（NULL:新規作成を行う／Instance:インスタンスへ反映する）</param>
  Public Shared Function ConvertItem( _
              ByVal source As KOV2.Device.UserAuth.CAuthSetting, _
              ByRef dest As KOV34.Device.UserAuth.CAuthSetting _
  ) As KOV34.Device.UserAuth.CAuthSetting

    ' The first stage receives Nothing, so the caller's V34 dest is untouched until the V30toV34
    ' call.
    Dim itemV23toV30 As KOV30.Device.UserAuth.CAuthSetting = V23toV30.UserAuth.CAuthSetting.ConvertItem(source, Nothing)
    Dim itemV30toV34 As KOV34.Device.UserAuth.CAuthSetting = V30toV34.UserAuth.CAuthSetting.ConvertItem(itemV23toV30, dest)

    Return itemV30toV34

  End Function


  ''' <summary>
  ''' アクティブディレクトリドメイン情報コレクションの変換を行う（Ｖ23→Ｖ34）
  ''' </summary>
  Public Shared Function ConvertList( _
              ByVal source As KOV2.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo, _
              ByRef dest As KOV34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo _
  ) As KOV34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

    ' Although named ConvertList, this follows the item pattern: Nothing goes to the V23toV30
    ' conversion, and dest goes only to the V30toV34 one.
    Dim itemV23toV30 As KOV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo = V23toV30.UserAuth.CAuthSetting.ConvertList(source, Nothing)
    Dim itemV30toV34 As KOV34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo = V30toV34.UserAuth.CAuthSetting.ConvertList(itemV23toV30, dest)

    Return itemV30toV34

  End Function

End Class
End Namespace
