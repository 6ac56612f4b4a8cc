' Converts user authentication data from V23 objects to V32 objects by chaining two existing
' converters. Each method first runs the V23toV30 converter of the same name. It then feeds that
' V30 result into the matching V30toV32 converter and returns whatever the second stage returns,
' unchanged. The V30 object is an intermediate that is built inside each call and never handed
' back, so only the second stage ever sees the caller's destination. No state is kept between
' calls, so the methods are independent and can be called in any order.
Imports KOV2 = DRADEVIO.bt.psa.v2.DataObjectV23
Imports KOV30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports KOV31 = DRADEVIO.bt.psa.v3.DataObjectV31
Imports KOV32 = DRADEVIO.bt.psa.v3.DataObjectV32
Imports KOV34 = DRADEVIO.bt.psa.v4.DataObjectV34
Imports KOV40 = DRADEVIO.bt.psa.v5.DataObjectV40
Imports KOV401 = DRADEVIO.bt.psa.v5.DataObjectV401

Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32


Namespace V23toV32.UserAuth
Public Class CUser

    Public Shared Function CreateCollection(ByVal sourceList As KOV2.Device.UserAuth.CUserInfoCollection) As KOV32.Device.UserAuth.CUserInfoCollection

      ' The V30 collection exists only inside this call. If the first stage throws, the exception
      ' propagates before the V32 stage runs, and nothing is returned.
      Dim collection23to30 As KOV30.Device.UserAuth.CUserInfoCollection = V23toV30.UserAuth.CUser.CreateCollection(sourceList)
      Dim collection30to32 As KOV32.Device.UserAuth.CUserInfoCollection = v4.DataConvertV401.UnityToUnity.V30toV32.UserAuth.CUser.CreateCollection(collection23to30)
      Return collection30to32

    End Function

    Public Shared Function MoveCollection( _
         ByVal sourceList As KOV2.Device.UserAuth.CUserInfoCollection, _
         ByRef destList As KOV32.Device.UserAuth.CUserInfoCollection, _
         ByVal intStartIndex As Integer _
     ) As Integer

      ' The whole source list is converted to a V30 collection first instead of being merged item
      ' by item. Writing into destList at intStartIndex therefore happens only in the V30toV32
      ' stage, and this method returns that stage's result as is.
      Dim collection23to30 As KOV30.Device.UserAuth.CUserInfoCollection = V23toV30.UserAuth.CUser.CreateCollection(sourceList)
      Dim intRet As Integer = v4.DataConvertV401.UnityToUnity.V30toV32.UserAuth.CUser.MoveCollection(collection23to30, destList, intStartIndex)

      Return intRet

    End Function

    Public Shared Function ConvertItem( _
         ByVal source As KOV2.Device.UserAuth.CUserInfo, _
         ByVal dest As KOV32.Device.UserAuth.CUserInfo _
     ) As KOV32.Device.UserAuth.CUserInfo

      ' Nothing is passed so the V30 stage has no destination of its own, and only the final stage
      ' receives dest. Because dest is ByVal here, the caller's variable is never reassigned, so
      ' callers must use the returned object.
      Dim item23to30 As KOV30.Device.UserAuth.CUserInfo = V23toV30.UserAuth.CUser.ConvertItem(source, Nothing)
      Dim item30to32 As KOV32.Device.UserAuth.CUserInfo = v4.DataConvertV401.UnityToUnity.V30toV32.UserAuth.CUser.ConvertItem(item23to30, dest)

      Return item30to32

    End Function

    ''' <summary>設定情報変換処理を行う（Ｖ23→Ｖ32）</summary>
    ''' <param name="source">データ変換元情報</param>
    ''' <param name="dest">データ変換先情報（NULL:新規作成を行う／Instance:インスタンスへ反映する）</param>
    ''' <returns>Webサービスオブジェクト</returns>
    Public Shared Function ConvertAuthUserSetting( _
                ByVal source As KOV2.Device.UserAuth.Parameter.CAuthUserSetting, _
                ByRef dest As KOV32.Device.UserAuth.Parameter.CAuthUserSetting _
    ) As KOV32.Device.UserAuth.Parameter.CAuthUserSetting

      ' This uses the same two-stage chain as ConvertItem, but dest is ByRef. If the V30toV32
      ' stage assigns a new object to its destination through a ByRef parameter, the caller's
      ' variable ends up referring to that object.
      Dim item23to30 As KOV30.Device.UserAuth.Parameter.CAuthUserSetting = V23toV30.UserAuth.CUser.ConvertAuthUserSetting(source, Nothing)
      Dim item30to32 As KOV32.Device.UserAuth.Parameter.CAuthUserSetting = v4.DataConvertV401.UnityToUnity.V30toV32.UserAuth.CUser.ConvertAuthUserSetting(item23to30, dest)
      Return item30to32

    End Function

    ''' <summary>カウンタ情報（用紙種類別）の変換を行う（Ｖ23→Ｖ32）</summary>
    ''' <param name="source">データ変換元情報</param>
    ''' <param name="dest">データ変換先情報（NULL:新規作成を行う／Instance:インスタンスへ反映する）</param>
    ''' <returns>Webサービスオブジェクト</returns>
    Public Shared Function ConvertTypeCounter( _
                ByVal source As KOV2.Device.UserAuth.Parameter.CTypeCounter, _
                ByRef dest As KOV32.Device.UserAuth.Parameter.CTypeCounter _
    ) As KOV32.Device.UserAuth.Parameter.CTypeCounter

      ' The type counter below and the size counter that follows use the identical chain. Changing
      ' a stage signature for counters means matching changes in both methods.
      Dim item23to30 As KOV30.Device.UserAuth.Parameter.CTypeCounter = V23toV30.UserAuth.CUser.ConvertTypeCounter(source, Nothing)
      Dim item30to32 As KOV32.Device.UserAuth.Parameter.CTypeCounter = v4.DataConvertV401.UnityToUnity.V30toV32.UserAuth.CUser.ConvertTypeCounter(item23to30, dest)
      Return item30to32

    End Function

    ''' <summary>カウンタ情報（原稿サイズ別）の変換を行う（Ｖ23→Ｖ32）</summary>
    ''' <param name="source">データ変換元情報</param>
    ''' <param name="dest">データ変換先情報（NULL:新規作成を行う／Instance:インスタンスへ反映する）</param>
    ''' <returns>Webサービスオブジェクト</returns>
    Public Shared Function ConvertSizeCounter( _
                ByVal source As KOV2.Device.UserAuth.Parameter.CSizeCounter, _
                ByRef dest As KOV32.Device.UserAuth.Parameter.CSizeCounter _
    ) As KOV32.Device.UserAuth.Parameter.CSizeCounter

      Dim item23to30 As KOV30.Device.UserAuth.Parameter.CSizeCounter = V23toV30.UserAuth.CUser.ConvertSizeCounter(source, Nothing)
      Dim item30to32 As KOV32.Device.UserAuth.Parameter.CSizeCounter = v4.DataConvertV401.UnityToUnity.V30toV32.UserAuth.CUser.ConvertSizeCounter(item23to30, dest)
      Return item30to32

    End Function

End Class
End Namespace
