' Converts user-authentication data objects from the V23 layout to the V40 layout by chaining two
' converters. Each method first hands its V23 input to the V23toV30 converter of the same name. It
' then feeds the V30 result into the matching V30toV40 converter. No state is kept between calls,
' so the methods may be called in any order, and the V30 object built in the first step stays
' inside the call and is never returned. Collections, single user entries, authorised-user
' settings and both kinds of counter all follow this route.
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter
Imports DataObjectV23_Dev = DRADEVIO.bt.psa.v2.DataObjectV23.Device
Imports DataObjectV40_Dev = DRADEVIO.bt.psa.v4.DataObjectV40.Device
Imports DataObjectV30 = DRADEVIO.bt.psa.v3.DataObjectV30

Namespace V23toV40.UserAuth

    ''' <summary>
    ''' CUser定義クラス
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Class CUser
        '----------------------------------------------------
        'データクラス作成メソッド
        '----------------------------------------------------
        ''' <summary>
        ''' CUserInfoCollectionデータブジェクトをコピーし、新しい CUserInfoCollectionのデータブジェクトを作成する。
        ''' </summary>
        ''' <param name="sourceList">コピー元 CUserInfoCollectionのデータブジェクト</param>
        ''' <returns>作成した CUserInfoCollectionのデータブジェクト</returns>
        ''' <remarks>
        ''' </remarks>
        Public Shared Function CreateCollection(ByVal sourceList As DataObjectV23_Dev.UserAuth.CUserInfoCollection) As DataObjectV40_Dev.UserAuth.CUserInfoCollection

            ' Holds the V30 copy of the source collection; the V40 result is built only from this
            ' copy and never directly from the V23 list, so whatever the V23toV30 step leaves out
            ' is also missing from the output.
            Dim objTemp As DataObjectV30.Device.UserAuth.CUserInfoCollection
            Dim objRet As DataObjectV40_Dev.UserAuth.CUserInfoCollection

            '一旦バージョン間で等しいものへ変換
            objTemp = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CUser.CreateCollection(sourceList)

            'V40へ変換
            objRet = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.UserAuth.CUser.CreateCollection(objTemp)

            ' The collection produced by the V30toV40 stage is passed back to the caller
            ' unchanged.
            Return objRet
        End Function

        ''' <summary>
        ''' The whole sourceList is converted into a V30 collection before intStartIndex is used at
        ''' all, so the index counts positions in that V30 copy. For example, a start index of 2
        ''' reaches the V30toV40 MoveCollection as 2, unchanged. destList is received ByRef and
        ''' handed straight to that stage.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As DataObjectV23_Dev.UserAuth.CUserInfoCollection, ByRef destList As DataObjectV40_Dev.UserAuth.CUserInfoCollection, _
                                        ByVal intStartIndex As Integer) As Integer
            Dim objTemp As DataObjectV30.Device.UserAuth.CUserInfoCollection
            Dim ret_val As Integer

            '一旦バージョン間で等しいものへ変換
            objTemp = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CUser.CreateCollection(sourceList)

            'V40へ変換
            ret_val = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.UserAuth.CUser.MoveCollection(objTemp, destList, intStartIndex)


            ' The status code comes solely from the V30toV40 MoveCollection; the V23toV30 step
            ' contributes only the intermediate collection, not a status.
            Return ret_val
        End Function

        '----------------------------------------------------
        'データクラス変換メソッド
        '----------------------------------------------------
        ''' <summary>
        ''' ユーザー情報データブジェクトを変換する。
        ''' </summary>
        ''' <param name="source">変換元データブジェクト</param>
        ''' <param name="dest">変換先データブジェクト</param>
        ''' <returns>変換後データブジェクト</returns>
        ''' <remarks>
        ''' </remarks>
        Public Shared Function ConvertItem(ByVal source As DataObjectV23_Dev.UserAuth.CUserInfo, ByVal dest As DataObjectV40_Dev.UserAuth.CUserInfo) As DataObjectV40_Dev.UserAuth.CUserInfo

            ' Nothing is passed as the V30 destination, so the intermediate is whatever the
            ' V23toV30 ConvertItem returns. Only the caller's dest reaches the second stage.
            ' Because dest is ByVal in this method, the caller's own variable is never replaced;
            ' the converted entry comes back only as the return value.
            Dim objTemp As DataObjectV30.Device.UserAuth.CUserInfo
            Dim objRet As DataObjectV40_Dev.UserAuth.CUserInfo

            '一旦バージョン間で等しいものへ変換
            objTemp = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CUser.ConvertItem(source, Nothing)

            'V40へ変換
            objRet = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.UserAuth.CUser.ConvertItem(objTemp, dest)

            Return objRet
        End Function

        ''' <summary>
        ''' 認証ユーザ情報データブジェクトを変換する。
        ''' </summary>
        ''' <param name="source">変換元データブジェクト</param>
        ''' <param name="dest">変換先データブジェクト</param>
        ''' <returns>変換後データブジェクト</returns>
        ''' <remarks>
        ''' </remarks>
        Public Shared Function ConvertAuthUserSetting(ByVal source As DataObjectV23_Dev.UserAuth.Parameter.CAuthUserSetting, ByRef dest As DataObjectV40_Dev.UserAuth.Parameter.CAuthUserSetting) As DataObjectV40_Dev.UserAuth.Parameter.CAuthUserSetting

            ' objTemp2 starts as Nothing and is given to the V23toV30 step as its destination; the
            ' method then carries the returned objTemp1 forward, so it does not depend on objTemp2
            ' being filled in.
            Dim objSrc As DataObjectV23_Dev.UserAuth.Parameter.CAuthUserSetting = source
            Dim objRet As DataObjectV40_Dev.UserAuth.Parameter.CAuthUserSetting
            Dim objTemp1 As DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting
            Dim objTemp2 As DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting = Nothing

            '一旦バージョン間で等しいものへ変換
            objTemp1 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CUser.ConvertAuthUserSetting(objSrc, objTemp2)
            'V40へ変換
            objRet = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.UserAuth.CUser.ConvertAuthUserSetting(objTemp1, dest)

            ' The returned V40 setting is what the V30toV40 stage made from the intermediate, not
            ' from the V23 source; dest is ByRef here and is forwarded to that stage.
            Return objRet

        End Function

        ''' <summary>
        ''' 機能カウントデータブジェクトを変換する。
        ''' </summary>
        ''' <param name="source">変換元データブジェクト</param>
        ''' <param name="dest">変換先データブジェクト</param>
        ''' <returns>変換後データブジェクト</returns>
        ''' <remarks>
        ''' </remarks>
        Public Shared Function ConvertTypeCounter(ByVal source As DataObjectV23_Dev.UserAuth.Parameter.CTypeCounter, ByRef dest As DataObjectV40_Dev.UserAuth.Parameter.CTypeCounter) As DataObjectV40_Dev.UserAuth.Parameter.CTypeCounter

            ' Per-function counters take the same two-stage route as ConvertAuthUserSetting, with
            ' the V30 destination again starting as Nothing.
            Dim objSrc As DataObjectV23_Dev.UserAuth.Parameter.CTypeCounter = source
            Dim objRet As DataObjectV40_Dev.UserAuth.Parameter.CTypeCounter
            Dim objTemp1 As DataObjectV30.Device.UserAuth.Parameter.CTypeCounter
            Dim objTemp2 As DataObjectV30.Device.UserAuth.Parameter.CTypeCounter = Nothing

            objTemp1 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CUser.ConvertTypeCounter(objSrc, objTemp2)
            'V40へ変換
            objRet = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.UserAuth.CUser.ConvertTypeCounter(objTemp1, dest)

            Return objRet

        End Function

        ''' <summary>
        ''' 排紙先毎の回数取得データブジェクトを変換する。
        ''' </summary>
        ''' <param name="source">変換元データブジェクト</param>
        ''' <param name="dest">変換先データブジェクト</param>
        ''' <returns>変換後データブジェクト</returns>
        ''' <remarks>
        ''' </remarks>
        Public Shared Function ConvertSizeCounter(ByVal source As DataObjectV23_Dev.UserAuth.Parameter.CSizeCounter, ByRef dest As DataObjectV40_Dev.UserAuth.Parameter.CSizeCounter) As DataObjectV40_Dev.UserAuth.Parameter.CSizeCounter

            ' Counters per output destination use the same route; the V30 counter exists only for
            ' the length of this call.
            Dim objSrc As DataObjectV23_Dev.UserAuth.Parameter.CSizeCounter = source
            Dim objRet As DataObjectV40_Dev.UserAuth.Parameter.CSizeCounter
            Dim objTemp1 As DataObjectV30.Device.UserAuth.Parameter.CSizeCounter
            Dim objTemp2 As DataObjectV30.Device.UserAuth.Parameter.CSizeCounter = Nothing


            objTemp1 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CUser.ConvertSizeCounter(objSrc, objTemp2)
            'V40へ変換
            objRet = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.UserAuth.CUser.ConvertSizeCounter(objTemp1, dest)


            Return objRet
        End Function

    End Class

End Namespace
