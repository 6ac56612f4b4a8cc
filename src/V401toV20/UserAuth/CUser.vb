' Converts V4.0.1 user data to V2.0: user info collections, single users, auth user settings, and
' type and size counters. Each value goes to the V4.0.1-to-V3.0 converter, then V3.0-to-V2.3, then
' V2.3-to-V2.0. No state is shared between the methods, so each call stands alone. Inner stages
' that take a destination are given Nothing, so only the last stage sees what the caller passes
' in.
Namespace V401toV20.UserAuth
    Public Class CUser
        ''' <summary>
        ''' UserInfoのコレクション作成
        ''' </summary>
        ''' <param name="sourceList"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection(ByVal sourceList _
            As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfoCollection) _
            As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfoCollection

            Dim value23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfoCollection
            ' The V3.0 collection feeds the V2.3 converter directly, and its output becomes the
            ' input of the V2.0 collection builder.
            value23 = V30toV23.UserAuth.CUser.CreateCollection(V401toV30.UserAuth.CUser.CreateCollection(sourceList))

            Return DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.CreateCollection(value23)

        End Function

        ''' <summary>
        ''' コレクションの移動処理
        ''' </summary>
        ''' <param name="sourceList">入力元のコレクション</param>
        ''' <param name="destList">変換されたコレクション</param>
        ''' <param name="intStartIndex">開始インデックス</param>
        ''' <returns>変換件数</returns>
        ''' <remarks></remarks>
        Public Shared Function MoveCollection _
            (ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfoCollection _
            , ByRef destList As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfoCollection _
            , ByVal intStartIndex As Integer) As Integer

            Dim value23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfoCollection
            ' The first two stages use CreateCollection, so the entire sourceList is converted
            ' rather than just a range. destList and intStartIndex reach only the V2.3-to-V2.0
            ' MoveCollection; for example, a start index of 5 is handled there and is never seen
            ' by the inner stages. The returned count comes from that stage as is.
            value23 = V30toV23.UserAuth.CUser.CreateCollection(V401toV30.UserAuth.CUser.CreateCollection(sourceList))

            Return DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.MoveCollection(value23, destList, intStartIndex)

        End Function
        ''' <summary>
        ''' UserInfoの変換処理
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem _
            (ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfo _
            , ByVal dest As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfo _
            ) As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfo

            ' dest is ByVal here, unlike the setting and counter converters, so a replacement made
            ' by the final stage reaches the caller only through the return value.
            Dim value23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfo
            value23 = V30toV23.UserAuth.CUser.ConvertItem(V401toV30.UserAuth.CUser.ConvertItem(source, Nothing), Nothing)

            Return DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.ConvertItem(value23, dest)

        End Function
        ''' <summary>
        ''' AuthUserSettingの変換処理
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertAuthUserSetting _
            (ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CAuthUserSetting _
            , ByRef dest As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CAuthUserSetting _
            ) As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CAuthUserSetting

            Dim value As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting
            ' Two locals hold the stage results in order, V3.0 then V2.3. dest is passed ByRef and
            ' is given only to the last stage.
            value = V401toV30.UserAuth.CUser.ConvertAuthUserSetting(source, Nothing)

            Dim value23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CAuthUserSetting
            value23 = V30toV23.UserAuth.CUser.ConvertAuthUserSetting(value, Nothing)

            Return DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.ConvertAuthUserSetting(value23, dest)

        End Function
        ''' <summary>
        ''' TypeCounterの変換処理
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTypeCounter _
            (ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter _
            , ByRef dest As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter _
            ) As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter

            Dim value As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter
            ' The V4.0.1 and V2.0 types are the same Parameter.CTypeCounter types that CTrack
            ' handles, but this path runs the CUser converters at every stage.
            value = V401toV30.UserAuth.CUser.ConvertTypeCounter(source, Nothing)

            Dim value23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter
            value23 = V30toV23.UserAuth.CUser.ConvertTypeCounter(value, Nothing)

            Return DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.ConvertTypeCounter(value23, dest)

        End Function
        ''' <summary>
        ''' SizeCounterの変換処理
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertSizeCounter _
            (ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter _
            , ByRef dest As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter _
            ) As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter

            Dim value As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter
            ' Size counters likewise share their types with CTrack, so whether the caller uses the
            ' CUser or the CTrack entry point decides which inner converters run.
            value = V401toV30.UserAuth.CUser.ConvertSizeCounter(source, Nothing)

            Dim value23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter
            value23 = V30toV23.UserAuth.CUser.ConvertSizeCounter(value, Nothing)

            Return DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.ConvertSizeCounter(value23, dest)

        End Function

    End Class
End Namespace
