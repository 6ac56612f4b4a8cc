' Converts user-authentication data from the v2 object model to the v3.2 model by chaining three
' stage converters: v2 to v2.3, v2.3 to v3.0, and v3.0 to v3.2. Each public method in
' CAuthSetting, CTrack and CUser is a thin adapter for one kind of data. It calls one method of
' each stage, innermost first, feeds each stage's result into the next, and returns what the last
' stage returns. No state is kept between calls, and only the final stage receives the caller's
' destination object or collection.
Imports DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth
Imports DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter

Namespace V20toV32.UserAuth

    '[機能] ユーザー認証設定データのデータ変換を行う
    Public Class CAuthSetting

        '[機能] CAuthSetting(v2) → CAuthSetting(v3.2)へ変換し 設定する
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CAuthSetting, ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CAuthSetting) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CAuthSetting
            ' The innermost call runs first, turning the v2 source into a v2.3 object, then a v3.0
            ' object, then a v3.2 object. Both intermediate stages get Nothing as their
            ' destination, so dest reaches only the v3.0-to-v3.2 step. That step's result is the
            ' value returned.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.UserAuth.CAuthSetting.ConvertItem( _
                    DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CAuthSetting.ConvertItem(
                    DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CAuthSetting.ConvertItem(source, Nothing), Nothing), dest)
        End Function

        '[機能]  CActiveDirectoryDomainInfo(v2) → CActiveDirectoryDomainInfo(v3.2)へ変換し 設定する
        Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo, ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            ' Despite its name, this converts a single Active Directory domain info object, not a
            ' collection. It uses the ConvertList method of each stage's CAuthSetting converter in
            ' the same innermost-first order, and only the last stage gets dest.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.UserAuth.CAuthSetting.ConvertList( _
                 DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CAuthSetting.ConvertList(
                 DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CAuthSetting.ConvertList(source, Nothing), Nothing), dest)
        End Function

    End Class

    '[機能] ユーザー認証 トラックデータのデータ変換を行う
    Public Class CTrack

        '[機能] CTrackInfoCollection(v2) → CTrackInfoCollection(v3.2)へ変換し 設定する
        Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfoCollection) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CTrackInfoCollection

            ' No destination is taken. Each stage builds its collection from the previous stage's
            ' collection, and the caller gets whatever the v3.0-to-v3.2 CreateCollection returns.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.UserAuth.CTrack.CreateCollection( _
                   DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.CreateCollection( _
                   DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CTrack.CreateCollection(sourceList)))
        End Function

        '[機能] CTrackInfoCollection(v2) → CTrackInfoCollection(v3.2)へ変換し 相手先に移動する
        Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfoCollection, ByRef destList As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CTrackInfoCollection, ByVal intStartIndex As Integer) As Integer
            ' The first two stages build intermediate collections with CreateCollection. Only the
            ' last stage uses MoveCollection, which receives the v3.0 collection along with
            ' destList and intStartIndex. The Integer is passed back unchanged from that final
            ' call, so its meaning is defined there.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.UserAuth.CTrack.MoveCollection( _
                   DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.CreateCollection( _
                   DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CTrack.CreateCollection(sourceList)), destList, intStartIndex)

        End Function

        '[機能] CTrackInfo(v2) → CTrackInfo(v3.2) へ変換し 設定する(すでに基本項目設定済み)
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfo, ByVal dest As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CTrackInfo) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CTrackInfo
            ' Unlike the ByRef converters, this method takes dest ByVal. If the final stage
            ' replaced the object, the caller would see the replacement only through the return
            ' value, not through its own variable. The two earlier stages again start from
            ' Nothing.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.UserAuth.CTrack.ConvertItem( _
                      DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.ConvertItem( _
                      DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CTrack.ConvertItem(source, Nothing), Nothing), dest)

        End Function

        '[機能] CTrackSetting(v2) → CTrackSetting(v3.2)へ変換し 設定する
        Public Shared Function ConvertTrackSetting(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTrackSetting, ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTrackSetting) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTrackSetting
            ' The track setting parameter goes through the three CTrack stage converters. Nothing
            ' is the destination for both intermediate stages, so dest reaches only the
            ' v3.0-to-v3.2 step.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.UserAuth.CTrack.ConvertTrackSetting( _
                DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.ConvertTrackSetting( _
                DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CTrack.ConvertTrackSetting(source, Nothing), Nothing), dest)
        End Function

        '[機能] CTypeCounter(v2) → CTypeCounter(v3.2)へ変換し 設定する
        Public Shared Function ConvertTypeCounter(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter
            ' Type counters here go through the CTrack stage converters. CUser has a method with
            ' the same signature that routes through the CUser converters instead, so the two
            ' should not be treated as interchangeable.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.UserAuth.CTrack.ConvertTypeCounter( _
                DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.ConvertTypeCounter( _
                DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CTrack.ConvertTypeCounter(source, Nothing), Nothing), dest)
        End Function

        '[機能] CSizeCounter(v2) → CSizeCounter(v3.2)へ変換し 設定する
        Public Shared Function ConvertSizeCounter(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter
            ' Uses the same chain for the size counter parameter through the CTrack converters: v2
            ' to v2.3 to v3.0 to v3.2, with Nothing as each intermediate destination and dest
            ' passed only to the last step.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.UserAuth.CTrack.ConvertSizeCounter( _
                DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.ConvertSizeCounter( _
                DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CTrack.ConvertSizeCounter(source, Nothing), Nothing), dest)

        End Function

    End Class

    '[機能] ユーザー認証 ユーザーデータのデータ変換を行う
    Public Class CUser

        '[機能] CUserInfoCollection(v2) → CUserInfoCollection(v3.2)へ変換し 設定する
        Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfoCollection) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfoCollection
            ' Builds the v3.2 user collection without a destination. Each CUser stage creates its
            ' collection from the previous one, and the last stage's collection is returned.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.UserAuth.CUser.CreateCollection( _
                DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CUser.CreateCollection( _
                DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CUser.CreateCollection(sourceList)))
        End Function

        '[機能] CUserInfoCollection(v2) → CUserInfoCollection(v3.2)へ変換し 相手先に移動する
        Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfoCollection, ByRef destList As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfoCollection, ByVal intStartIndex As Integer) As Integer
            ' The first two stages create intermediate user collections with CreateCollection.
            ' Only the v3.0-to-v3.2 stage moves entries, into destList from intStartIndex, and its
            ' Integer result is returned as is.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.UserAuth.CUser.MoveCollection( _
                   DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CUser.CreateCollection( _
                   DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CUser.CreateCollection(sourceList)), destList, intStartIndex)
        End Function

        '[機能] CUserInfo(v2) → CUserInfo(v3.2) へ変換し 設定する(すでに基本項目設定済み)
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfo, ByVal dest As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfo) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CUserInfo
            ' dest is ByVal here, as in CTrack.ConvertItem, so callers should use the returned
            ' object rather than rely on their own variable being replaced. The intermediate
            ' stages receive Nothing.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.UserAuth.CUser.ConvertItem( _
                      DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CUser.ConvertItem( _
                      DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CUser.ConvertItem(source, Nothing), Nothing), dest)

        End Function

        '[機能] CAuthUserSetting(v2) → CAuthUserSetting(v3.2)へ変換し 設定する
        Public Shared Function ConvertAuthUserSetting(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CAuthUserSetting, ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CAuthUserSetting) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CAuthUserSetting
            ' The authentication user setting parameter passes through the three CUser stage
            ' converters, innermost first. dest goes only to the final v3.0-to-v3.2 call.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.UserAuth.CUser.ConvertAuthUserSetting( _
                DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CUser.ConvertAuthUserSetting( _
                DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CUser.ConvertAuthUserSetting(source, Nothing), Nothing), dest)
        End Function

        '[機能] CTypeCounter(v2) → CTypeCounter(v3.2)へ変換し 設定する
        Public Shared Function ConvertTypeCounter(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter
            ' Counterpart of CTrack.ConvertTypeCounter, but routed through the CUser stage
            ' converters. The result of the v3.0-to-v3.2 step is returned.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.UserAuth.CUser.ConvertTypeCounter( _
                DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CUser.ConvertTypeCounter( _
                DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CUser.ConvertTypeCounter(source, Nothing), Nothing), dest)
        End Function

        '[機能] CSizeCounter(v2) → CSizeCounter(v3.2)へ変換し 設定する
        Public Shared Function ConvertSizeCounter(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter
            ' The size counter for users follows the same three-stage CUser chain, with Nothing as
            ' the intermediate destinations and dest used only in the last step.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.UserAuth.CUser.ConvertSizeCounter( _
                DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CUser.ConvertSizeCounter( _
                DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CUser.ConvertSizeCounter(source, Nothing), Nothing), dest)
        End Function

    End Class

End Namespace
