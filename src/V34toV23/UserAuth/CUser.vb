' Converts user info collections, single user entries, authentication user settings, and type and
' size counters from V34 to V23. Each method passes its input through V34toV30.UserAuth.CUser and
' hands the V30 result to the same-named method of V30toV23.UserAuth.CUser, whose return value
' becomes the result. Where a dest argument exists, the first stage gets Nothing instead, so only
' the second stage writes to the caller's object. No state is shared between calls.
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth
Imports V34 = DRADEVIO.bt.psa.v4.DataObjectV34

Namespace V34toV23.UserAuth
    Public Class CUser

        ''' <summary>
        ''' コレクションを作成する
        ''' </summary>
        ''' <param name="sourceList">作成元</param>
        ''' <returns>生成されたユーザー情報コレクション</returns>
        Public Shared Function CreateCollection(ByVal sourceList As V34.Device.UserAuth.CUserInfoCollection) As V2.DataObjectV23.Device.UserAuth.CUserInfoCollection


            ' The whole list is converted to V30 first and the V30 collection is then converted to
            ' V23, so no V34 entry is mapped to V23 directly.
            CreateCollection = V30toV23.UserAuth.CUser.CreateCollection(V34toV30.UserAuth.CUser.CreateCollection(sourceList))
        End Function

        ''' <summary>
        ''' コレクションを置き換える
        ''' </summary>
        ''' <param name="sourceList">置き換える値</param>
        ''' <param name="destList">置き換えられるコレクション</param>
        ''' <param name="intStartIndex">開始位置</param>
        ''' <returns>コレクションに追加されたインデックス</returns>
        Public Shared Function MoveCollection(ByVal sourceList As V34.Device.UserAuth.CUserInfoCollection, ByRef destList As V2.DataObjectV23.Device.UserAuth.CUserInfoCollection, ByVal intStartIndex As Integer) As Integer
            ' The first stage is CreateCollection, not MoveCollection, so a new V30 collection is
            ' built. Only the V23 stage inserts into destList at intStartIndex and reports the
            ' index that is returned.
            MoveCollection = V30toV23.UserAuth.CUser.MoveCollection(V34toV30.UserAuth.CUser.CreateCollection(sourceList), destList, intStartIndex)

        End Function

        ''' <summary>
        ''' 設定値を置き換える
        ''' </summary>
        ''' <param name="source">置き換える値</param>
        ''' <param name="dest">置き換えられる値</param>
        ''' <remarks>実機上ですべての項目が管理されているため追加項目はデフォルト値が設定されている。</remarks>
        Public Shared Function ConvertItem(ByVal source As V34.Device.UserAuth.CUserInfo, ByVal dest As V2.DataObjectV23.Device.UserAuth.CUserInfo) As V2.DataObjectV23.Device.UserAuth.CUserInfo

            ' dest is ByVal here, unlike the setting and counter methods. The V23 stage can fill
            ' the passed object, but a replacement object comes back only through the return
            ' value.
            ConvertItem = V30toV23.UserAuth.CUser.ConvertItem(V34toV30.UserAuth.CUser.ConvertItem(source, Nothing), dest)

        End Function
        Public Shared Function ConvertAuthUserSetting(ByVal source As V34.Device.UserAuth.Parameter.CAuthUserSetting, ByRef dest As V2.DataObjectV23.Device.UserAuth.Parameter.CAuthUserSetting) As V2.DataObjectV23.Device.UserAuth.Parameter.CAuthUserSetting
            'コピー機ユーザー認証設定
            ConvertAuthUserSetting = V30toV23.UserAuth.CUser.ConvertAuthUserSetting(V34toV30.UserAuth.CUser.ConvertAuthUserSetting(source, Nothing), dest)
        End Function

        Public Shared Function ConvertTypeCounter(ByVal source As V34.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter) As V2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter
            '実機上ですべての項目が管理されているため追加項目はデフォルト値が設定されている。
            ConvertTypeCounter = V30toV23.UserAuth.CUser.ConvertTypeCounter(V34toV30.UserAuth.CUser.ConvertTypeCounter(source, Nothing), dest)

        End Function
        Public Shared Function ConvertSizeCounter(ByVal source As V34.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter) As V2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter
            '実機上ですべての項目が管理されているため追加項目はデフォルト値が設定されている。
            ConvertSizeCounter = V30toV23.UserAuth.CUser.ConvertSizeCounter(V34toV30.UserAuth.CUser.ConvertSizeCounter(source, Nothing), dest)

        End Function
    End Class
End Namespace
