' Converts user authentication user data from V3.2.2 to V2.0. It covers user collections, moving a
' collection into an existing list, single user entries, and the auth user setting, type counter
' and size counter parameters. Each method runs three hops in a fixed order, V3.2.2 to V4.0, then
' V4.0 to V2.3, then V2.3 to V2.0, and feeds each hop's return value into the next. Only the final
' hop is given the caller's destination; earlier hops get Nothing. No fields are shared, so calls
' are independent of each other.
Option Explicit On
Option Strict On

Imports DRADEVIO.bt.psa.v2
Imports DataObjectV2 = DRADEVIO.bt.psa.v2.DataObject

Namespace V322toV20.UserAuth

#Region "CUser"
    ' ************************************************************************
    '         ClassName            CUser
    '         Create               2007.10.28
    '         Update               2007.10.28
    '         Contents             ユーザーデータに関する操作変換クラス
    ' *************************************************************************

    Public Class CUser

#Region "CUser Convert Collection"

        ''' <summary>
        ''' 認証のユーザーデータコレクションをV3.2.2からV2.3に変換し⇒V2.0に変換します. 
        ''' </summary>
        ''' <param name="sourceList">V3.2.2のユーザーデータコレクション.</param>
        ''' <returns>V2.0のユーザーデータコレクション.</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function CreateCollection(ByVal sourceList As DataObjectV322.Device.UserAuth.CUserInfoCollection) As DataObjectV2.Device.UserAuth.CUserInfoCollection

            Dim ret As DataObjectV2.Device.UserAuth.CUserInfoCollection
            Dim car As DataObjectV23.Device.UserAuth.CUserInfoCollection

            ' The V3.2.2 user list becomes a V4.0 list and then a V2.3 list, and the V2.0 step
            ' turns that into the returned collection.
            car = V40toV23.UserAuth.CUser.CreateCollection(V322toV40.UserAuth.CUser.CreateCollection(sourceList))
            ret = DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.CreateCollection(car)

            Return ret
        End Function

        ''' <summary>
        ''' 認証のユーザーデータコレクションをV3.2.2からV2.3に変換し⇒V2.0に変換します. 
        ''' </summary>
        ''' <param name="sourceList">V3.2.2のユーザーデータコレクション.</param>
        ''' <param name="destList">V2.0のユーザーデータコレクション.</param>
        ''' <returns>追加したデータ数.</returns>
        ''' <remarks>追加したデータ数を返します.</remarks>
        Public Overloads Shared Function MoveCollection(ByVal sourceList As DataObjectV322.Device.UserAuth.CUserInfoCollection, ByRef destList As DataObjectV2.Device.UserAuth.CUserInfoCollection, ByVal intStartIndex As Integer) As Integer

            Dim ret As Integer
            Dim car As DataObjectV23.Device.UserAuth.CUserInfoCollection

            ' Every source entry is converted before any entry is moved, so an exception in an
            ' early hop leaves destList untouched by this method.
            car = V40toV23.UserAuth.CUser.CreateCollection(V322toV40.UserAuth.CUser.CreateCollection(sourceList))
            ' intStartIndex is forwarded as is. The V2.0 MoveCollection decides where entries land
            ' and what count is returned.
            ret = DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.MoveCollection(car, destList, intStartIndex)

            Return ret
        End Function

#End Region

#Region "CUser Convert Item"

        ''' <summary>
        ''' ユーザー情報をV3.2.2からV2.3に変換し⇒V2.0に変換します.
        ''' </summary>
        ''' <param name="source">V3.2.2のユーザー情報.</param>
        ''' <param name="dest">V2.0のユーザー情報.</param>
        ''' <returns>V2.0のユーザー情報.</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function ConvertItem(ByVal source As DataObjectV322.Device.UserAuth.CUserInfo, ByVal dest As DataObjectV2.Device.UserAuth.CUserInfo) As DataObjectV2.Device.UserAuth.CUserInfo

            Dim ret As DataObjectV2.Device.UserAuth.CUserInfo
            Dim car As DataObjectV23.Device.UserAuth.CUserInfo

            ' Passing Nothing to both intermediate hops keeps the caller's V2.0 object out of the
            ' V4.0 and V2.3 conversions.
            car = V40toV23.UserAuth.CUser.ConvertItem(V322toV40.UserAuth.CUser.ConvertItem(source, Nothing), Nothing)
            ' Because dest is ByVal here, a replacement object made by the V2.0 step is visible to
            ' the caller only through the return value.
            ret = DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.ConvertItem(car, dest)

            Return ret
        End Function

#End Region

#Region "Convert AuthSetting"

        ''' <summary>
        ''' ユーザー認証情報をV3.2.2からV2.3に変換し⇒V2.0に変換します.
        ''' </summary>
        ''' <param name="source">V3.2.2のユーザー認証情報.</param>
        ''' <param name="dest">V2.0のユーザー認証情報.</param>
        ''' <returns>V2.0のユーザー認証情報.</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertAuthUserSetting _
         ( _
         ByVal source As DataObjectV322.Device.UserAuth.Parameter.CAuthUserSetting, _
         ByRef dest As DataObjectV2.Device.UserAuth.Parameter.CAuthUserSetting _
         ) As DataObjectV2.Device.UserAuth.Parameter.CAuthUserSetting

            Dim ret As DataObjectV2.Device.UserAuth.Parameter.CAuthUserSetting
            Dim car As DataObjectV23.Device.UserAuth.Parameter.CAuthUserSetting

            ' The auth user setting goes through the same V4.0-then-V2.3 chain, and the inner call
            ' finishes before the outer one begins.
            car = V40toV23.UserAuth.CUser.ConvertAuthUserSetting(V322toV40.UserAuth.CUser.ConvertAuthUserSetting(source, Nothing), Nothing)
            ' The caller's ByRef dest is forwarded only to this V2.0 step.
            ret = DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.ConvertAuthUserSetting(car, dest)

            Return ret
        End Function

#End Region

#Region "Convert TypeCounter"
        ''' <summary>
        ''' カウンター情報要素をV3.2.2からV2.3に変換し⇒V2.0に変換します.
        ''' </summary>
        ''' <param name="source">V3.2.2のカウンター情報要素.</param>
        ''' <param name="dest">V2.0のカウンター情報要素.</param>
        ''' <returns>V2.0のカウンター情報要素.</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTypeCounter _
            ( _
            ByVal source As DataObjectV322.Device.UserAuth.Parameter.CTypeCounter, _
            ByRef dest As DataObjectV2.Device.UserAuth.Parameter.CTypeCounter _
            ) As DataObjectV2.Device.UserAuth.Parameter.CTypeCounter

            Dim ret As DataObjectV2.Device.UserAuth.Parameter.CTypeCounter
            Dim car As DataObjectV23.Device.UserAuth.Parameter.CTypeCounter

            ' Counter conversion goes through this class's own V40 and V322 CUser converters
            ' rather than CTrack's, even though the parameter types are the same.
            car = V40toV23.UserAuth.CUser.ConvertTypeCounter(V322toV40.UserAuth.CUser.ConvertTypeCounter(source, Nothing), Nothing)
            ' Only this hop sees dest, so an exception from an earlier hop propagates without
            ' touching it.
            ret = DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.ConvertTypeCounter(car, dest)

            Return ret

        End Function
#End Region

#Region "Convert SizeCounter"
        ''' <summary>
        ''' サイズコレクション要素をV3.2.2からV2.3に変換し⇒V2.0に変換します.
        ''' </summary>
        ''' <param name="source">V3.2.2のサイズコレクション要素.</param>
        ''' <param name="dest">V2.0のサイズコレクション要素.</param>
        ''' <returns>V2.0のサイズコレクション要素.</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertSizeCounter _
            ( _
            ByVal source As DataObjectV322.Device.UserAuth.Parameter.CSizeCounter, _
            ByRef dest As DataObjectV2.Device.UserAuth.Parameter.CSizeCounter _
            ) As DataObjectV2.Device.UserAuth.Parameter.CSizeCounter

            Dim ret As DataObjectV2.Device.UserAuth.Parameter.CSizeCounter
            Dim car As DataObjectV23.Device.UserAuth.Parameter.CSizeCounter

            ' Size counters follow the same nested conversion, first to V4.0 and then to V2.3.
            car = V40toV23.UserAuth.CUser.ConvertSizeCounter(V322toV40.UserAuth.CUser.ConvertSizeCounter(source, Nothing), Nothing)
            ' The V2.0 hop's result is returned as is.
            ret = DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.ConvertSizeCounter(car, dest)

            Return ret

        End Function
#End Region

    End Class

#End Region

End Namespace
