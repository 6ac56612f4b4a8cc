' Converts V30 user-authentication data to V23: user collections, single users, auth user
' settings, and type and size counters. Each method forwards its arguments unchanged to the
' same-named CUser converter in the v3 DataConvertV30 V30toV23 UserAuth namespace and returns its
' result. The V30toV20 CUser does not call this class, because its first hop uses a V30toV23
' converter in the v4 DataConvertV401 namespace. Changes to this class therefore do not reach that
' path.
Imports DRADEVIO.bt.psa.v2
Imports DRADEVIO.bt.psa.v2.DataObjectV23
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v3.DataObjectV30
Imports DRADEVIO.bt.psa.v3.DataConvertV30

Namespace V30toV23.UserAuth
Public Class CUser

    ''' <summary>
    ''' User情報リストをコレクション型で返却する
    ''' </summary>
    ''' <param name="sourceList">コレクション型情報</param>
    ''' <returns>コレクション型情報</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfoCollection) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfoCollection
        ' Returns a new V23 collection built by the v3 converter, and no target list is taken.
        Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV23.UserAuth.CUser.CreateCollection(sourceList)
    End Function

    ''' <summary>
    ''' User情報をコレクション型へ移行する
    ''' </summary>
    ''' <param name="sourceList">移行するコレクション型情報</param>
    ''' <param name="destList">移行先のコレクション型情報</param>
    ''' <param name="intStartIndex">移行先コレクション型の書き込み開始インデックス</param>
    ''' <returns>移行した件数</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfoCollection, ByRef destList As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfoCollection, ByVal intStartIndex As Integer) As Integer
        ' The move into destList from intStartIndex and the count returned both belong to the v3
        ' converter, and nothing is checked here.
        Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV23.UserAuth.CUser.MoveCollection(sourceList, destList, intStartIndex)
    End Function

    ''' <summary>
    ''' User情報を変換
    ''' </summary>
    ''' <param name="source">TV30 User情報</param>
    ''' <param name="dest">V23 Deviceオブジェクト</param>
    ''' <returns>V23 Deviceオブジェクト</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfo, ByVal dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfo) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfo
        ' dest is ByVal, so any object the v3 converter substitutes for it is visible to the
        ' caller only through the return value.
        Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV23.UserAuth.CUser.ConvertItem(source, dest)
    End Function


    ''' <summary>
    ''' Authユーザー設定情報を変換
    ''' </summary>
    ''' <param name="source">V30 Authユーザー設定情報オブジェクト</param>
    ''' <param name="dest">V23 Authユーザー設定情報オブジェクト</param>
    ''' <returns>V23 Authユーザー設定情報オブジェクト</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function ConvertAuthUserSetting(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting, ByRef dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CAuthUserSetting) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CAuthUserSetting
        ' dest is passed on ByRef as received, and any handling of a Nothing target is the v3
        ' converter's.
        Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV23.UserAuth.CUser.ConvertAuthUserSetting(source, dest)
    End Function

    ''' <summary>
    ''' TypeCounter情報を変換
    ''' </summary>
    ''' <param name="source">V30 TypeCounter情報オブジェクト</param>
    ''' <param name="dest">V23 TypeCounter情報オブジェクト</param>
    ''' <returns>V23 TypeCounter情報オブジェクト</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function ConvertTypeCounter(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter
        ' Type counters go through the user converter here, while CTrack sends the same V30
        ' counter type through the track converter.
        Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV23.UserAuth.CUser.ConvertTypeCounter(source, dest)
    End Function

    ''' <summary>
    ''' SizeCounter情報を変換
    ''' </summary>
    ''' <param name="source">V30 SizeCounter情報オブジェクト</param>
    ''' <param name="dest">V23 SizeCounter情報オブジェクト</param>
    ''' <returns>V23 SizeCounter情報オブジェクト</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function ConvertSizeCounter(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter
        ' Size counters follow the same route, and the object returned is the v3 converter's
        ' result.
        Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV23.UserAuth.CUser.ConvertSizeCounter(source, dest)
    End Function
End Class
End Namespace
