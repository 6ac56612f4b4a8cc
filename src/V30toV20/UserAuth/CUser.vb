' Converts V30 user-authentication data (user lists, single users, auth user settings, and type
' and size counters) into V2 objects in two hops. Each method first calls the V30toV23 user
' converter in the v4 DataConvertV401 namespace. It then hands that V23 result to the V23toV20
' user converter and returns what that converter gives back. The hops must run in this order,
' because the second converter accepts only the V23 types that the first produces. No state is
' kept between calls, so the methods can be used in any order.
Imports DRADEVIO.bt.psa.v2
Imports DRADEVIO.bt.psa.v2.DataObject
Imports DRADEVIO.bt.psa.v2.DataObject.Device
Imports DRADEVIO.bt.psa.v2.DataConvertV23
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v3.DataObjectV30
Imports DRADEVIO.bt.psa.v3.DataConvertV30

Namespace V30toV20.UserAuth
''' <summary>
''' Holds only shared methods, and each overload pairs one V30 type with its V2 counterpart, so the
''' argument type selects the conversion.
''' </summary>
Public Class CUser
    ''' <summary>
    ''' User情報リストをコレクション型で返却する
    ''' </summary>
    ''' <param name="sourceList">コレクション型情報</param>
    ''' <returns>コレクション型情報</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfoCollection) As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfoCollection
        ' The whole V30 list becomes a V23 collection first, and nothing of the V2 shape exists
        ' until the second hop.
        Dim _Temp23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfoCollection = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth.CUser.CreateCollection(sourceList)
        ' The V2 collection returned here is whatever the V23toV20 converter builds from the
        ' intermediate V23 list.
        Return DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.CreateCollection(_Temp23)
    End Function

    ''' <summary>
    ''' User情報をコレクション型へ移行する
    ''' </summary>
    ''' <param name="sourceList">移行するコレクション型情報</param>
    ''' <param name="destList">移行先のコレクション型情報</param>
    ''' <param name="intStartIndex">移行先コレクション型の書き込み開始インデックス</param>
    ''' <returns>移行した件数</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfoCollection, ByRef destList As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfoCollection, ByVal intStartIndex As Integer) As Integer
        ' The source is converted into a separate V23 collection before destList is touched, so if
        ' this step throws, destList has not been changed by this method.
        Dim _Temp23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfoCollection = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth.CUser.CreateCollection(sourceList)
        ' destList and intStartIndex go unchanged to the V23toV20 move, and its count is returned
        ' as is; for example, three V30 users yield a three-item V23 list, and the count returned
        ' is whatever that move reports for those three.
        Return DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.MoveCollection(_Temp23, destList, intStartIndex)
    End Function

    ''' <summary>
    ''' User情報を変換
    ''' </summary>
    ''' <param name="source">TV30 User情報</param>
    ''' <param name="dest">V2 Deviceオブジェクト</param>
    ''' <returns>V2 Deviceオブジェクト</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfo, ByVal dest As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfo) As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfo
        ' Nothing is passed as the intermediate target, so the caller's dest never reaches the
        ' V30toV23 step; only the V2 step sees it.
        Dim _Temp23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfo = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth.CUser.ConvertItem(source, Nothing)
        ' dest is ByVal here, so if the V2 step builds a new object instead of filling dest, the
        ' caller sees that object only through this return value.
        Return DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.ConvertItem(_Temp23, dest)
    End Function

    ''' <summary>
    ''' Authユーザー設定情報を変換
    ''' </summary>
    ''' <param name="source">V30 Authユーザー設定情報オブジェクト</param>
    ''' <param name="dest">V2 Authユーザー設定情報オブジェクト</param>
    ''' <returns>V2 Authユーザー設定情報オブジェクト</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function ConvertAuthUserSetting(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting, ByRef dest As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CAuthUserSetting) As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CAuthUserSetting
        ' _Temp30 only renames source; the same object is passed on.
        Dim _Temp30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting = source
        Dim _Temp23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CAuthUserSetting
        ' The intermediate V23 target starts as Nothing, so the caller's dest is never handed to
        ' the V30toV23 step.
        Dim _Temp232 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CAuthUserSetting = Nothing
        _Temp23 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth.CUser.ConvertAuthUserSetting(_Temp30, _Temp232)
        Dim _DestTemp As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CAuthUserSetting
        ' dest is ByRef in this method, so the caller's own variable is the one passed to the
        ' V23toV20 step.
        _DestTemp = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.ConvertAuthUserSetting(_Temp23, dest)
        Return _DestTemp
    End Function

    ''' <summary>
    ''' TypeCounter情報を変換
    ''' </summary>
    ''' <param name="source">V30 TypeCounter情報オブジェクト</param>
    ''' <param name="dest">V2 TypeCounter情報オブジェクト</param>
    ''' <returns>V2 TypeCounter情報オブジェクト</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function ConvertTypeCounter(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter) As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter
        ' Same two-hop pattern as ConvertAuthUserSetting, for type counters: V30 to V23 with an
        ' empty intermediate target, then V23 to V2 into the caller's dest.
        Dim _Temp30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter = source
        Dim _Temp23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter
        Dim _Temp232 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter = Nothing
        _Temp23 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth.CUser.ConvertTypeCounter(_Temp30, _Temp232)
        Dim _DestTemp As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter
        _DestTemp = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.ConvertTypeCounter(_Temp23, dest)
        Return _DestTemp
    End Function

    ''' <summary>
    ''' SizeCounter情報を変換
    ''' </summary>
    ''' <param name="source">V30 SizeCounter情報オブジェクト</param>
    ''' <param name="dest">V2 SizeCounter情報オブジェクト</param>
    ''' <returns>V2 SizeCounter情報オブジェクト</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function ConvertSizeCounter(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter) As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter
        ' Same two-hop pattern for size counters; the three parameter converters in this class
        ' differ only in their types.
        Dim _Temp30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter = source
        Dim _Temp23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter
        Dim _Temp232 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter = Nothing
        _Temp23 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth.CUser.ConvertSizeCounter(_Temp30, _Temp232)
        Dim _DestTemp As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter
        ' The value returned comes from _DestTemp, the V2 converter's result, rather than from
        ' dest.
        _DestTemp = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.ConvertSizeCounter(_Temp23, dest)
        Return _DestTemp
    End Function

End Class
End Namespace
