' Converts user-authentication data objects from the V23 object model to the V34 model in two
' hops. Every method passes its V23 input to the same-named method of the V23toV30 CUser converter
' to get a V30 intermediate. It then passes that intermediate to the V30toV34 CUser converter and
' returns its result. The class holds no state, so its methods can be called in any order, and
' each call keeps its V30 intermediate only in a local variable. Collections, single user records
' and the counter and setting parameter objects all go through this same pipeline.
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter

Namespace V23toV34.UserAuth
    ''' <summary>CUser変換クラス</summary>
    ''' <remark></remark>
    Public Class CUser

        ''' <summary>新データオブジェクトの一覧を作成します</summary>
        ''' <returns>作成した新データオブジェクトの一覧</returns>
        ''' <remark></remark>
        Public Shared Function CreateCollection(ByVal sourceList As CUserInfoCollection) As bt.psa.v4.DataObjectV34.Device.UserAuth.CUserInfoCollection

            Dim ret As bt.psa.v4.DataObjectV34.Device.UserAuth.CUserInfoCollection

            ' The whole V23 list is first turned into a new V30 collection, and the V34 collection
            ' is then built from that. The output therefore holds whatever the V30 stage produced,
            ' and an exception in the first stage propagates before any V34 collection exists.
            Dim dest As bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfoCollection = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CUser.CreateCollection( _
                                                                                                                sourceList)


            ret = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV34.UserAuth.CUser.CreateCollection(dest)

            Return ret
        End Function

        ''' <summary>コレクション(キー値とDevice から作成されたオブジェクトが入ったコレクション)を受け取り
        ''' コレクション(キー値とデータオブジェクトが入ったコレクション)に詰め替えします</summary>
        ''' <param name="sourceList"></param>
        ''' <param name="destList"></param>
        ''' <returns>コレクションの個数</returns>
        ''' <remark></remark>
        Public Shared Function MoveCollection(ByVal sourceList As CUserInfoCollection, ByRef destList As bt.psa.v4.DataObjectV34.Device.UserAuth.CUserInfoCollection, ByVal intStartIndex As Integer) As Integer
            Dim intRet As Integer
            ' No entries are moved in place here: a complete V30 collection is built with
            ' CreateCollection first. Only the second stage writes into destList, starting at
            ' intStartIndex.
            Dim dest As bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfoCollection = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CUser.CreateCollection( _
                                                                                    sourceList)


            ' The count returned to the caller is exactly what the V30toV34 MoveCollection
            ' reports; nothing is counted or adjusted in this method.
            intRet = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV34.UserAuth.CUser.MoveCollection(dest, destList, intStartIndex)
            Return intRet
        End Function


        ''' <summary>子クラスの形態に変換を行います</summary>
        ''' <param name="source">変換元となるデータオブジェクト</param>
        ''' <param name="dest">変換後となるデータオブジェクト格納先(Nothingの場合、生成して返します)</param>
        ''' <returns></returns>
        ''' <remark></remark>
        Public Shared Function ConvertItem( _
                ByVal source As CUserInfo, _
                ByVal dest As bt.psa.v4.DataObjectV34.Device.UserAuth.CUserInfo _
            ) As bt.psa.v4.DataObjectV34.Device.UserAuth.CUserInfo

            Dim ret As bt.psa.v4.DataObjectV34.Device.UserAuth.CUserInfo


            ' Nothing is passed as the V30 destination, so the caller never supplies the
            ' intermediate object, and the caller's dest reaches only the second stage.
            Dim dest1 As bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfo = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CUser.ConvertItem(source, Nothing)

            ' dest is ByVal here, unlike the parameter converters below, so this method never
            ' reassigns the caller's variable. A caller that passes Nothing must use the returned
            ' object.
            ret = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV34.UserAuth.CUser.ConvertItem(dest1, dest)

            Return ret
        End Function

        ''' <summary>子クラスの形態に変換を行います</summary>
        ''' <param name="source">変換元となるデータオブジェクト</param>
        ''' <param name="dest">変換後となるデータオブジェクト格納先(Nothingの場合、生成して返します)</param>
        ''' <returns></returns>
        ''' <remark></remark>
        Public Shared Function ConvertAuthUserSetting( _
            ByVal source As CAuthUserSetting, _
            ByRef dest As bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CAuthUserSetting _
            ) As bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CAuthUserSetting

            Dim ret As bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CAuthUserSetting

            Dim param As CAuthUserSetting = source
            Dim dest1 As bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting
            ' This follows the same two-hop pattern for the authentication user setting: the first
            ' stage gets Nothing as its destination, and only the caller's dest is handed to the
            ' V34 stage.
            dest1 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CUser.ConvertAuthUserSetting(param, Nothing)
            ret = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV34.UserAuth.CUser.ConvertAuthUserSetting(dest1, dest)

            Return ret
        End Function

        ''' <summary>子クラスの形態に変換を行います</summary>
        ''' <param name="source">変換元となるデータオブジェクト</param>
        ''' <param name="dest">変換後となるデータオブジェクト格納先(Nothingの場合、生成して返します)</param>
        ''' <returns></returns>
        ''' <remark></remark>
        Public Shared Function ConvertTypeCounter( _
            ByVal source As CTypeCounter, _
            ByRef dest As bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounter _
            ) As bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounter

            Dim ret As bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounter

            Dim param As CTypeCounter = source
            Dim dest1 As bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter
            ' The type counter is converted via a V30 counter that is never passed in by the
            ' caller; the returned V34 counter comes from the second stage.
            dest1 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CUser.ConvertTypeCounter(param, Nothing)
            ret = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV34.UserAuth.CUser.ConvertTypeCounter(dest1, dest)

            Return ret
        End Function

        ''' <summary>子クラスの形態に変換を行います</summary>
        ''' <param name="source">変換元となるデータオブジェクト</param>
        ''' <param name="dest">変換後となるデータオブジェクト格納先(Nothingの場合、生成して返します)</param>
        ''' <returns></returns>
        ''' <remark></remark>
        Public Shared Function ConvertSizeCounter( _
            ByVal source As CSizeCounter, _
            ByRef dest As bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CSizeCounter _
            ) As bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CSizeCounter

            Dim ret As bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CSizeCounter

            Dim param As CSizeCounter = source
            Dim dest1 As bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter
            ' The size counter follows the same order as the type counter: V23 to V30 with no
            ' destination, then V30 to V34 into the caller's dest.
            dest1 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CUser.ConvertSizeCounter(param, Nothing)
            ret = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV34.UserAuth.CUser.ConvertSizeCounter(dest1, dest)

            Return ret
        End Function
    End Class
End Namespace
