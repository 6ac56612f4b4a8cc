' Converts user information from V4.0 to V2.3 objects: whole user collections, collections from a
' start index, single users, authenticated-user settings, and user type and size counters. Each
' method hands the V4.0 object to the V40toV30 CUser converter, then passes the V3.0 result to the
' matching V30toV23 CUser method, which produces the returned V2.3 object. Nothing is kept between
' calls, and the V3.0 objects exist only inside one call. The mapping rules, and their handling of
' empty or missing input, therefore come from those two converters.
Imports DRADEVIO.bt.psa.v2.DataObjectV23
Imports DRADEVIO.bt.psa.v4.DataObjectV40
Imports V40UserAuth = DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth
Imports V40UserAuthParam = DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter


Imports V23UserAuth = DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth
Imports V23UserAuthParam = DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter

Imports V30UserAuth = DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth
Imports V30UserAuthParam = DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter

Namespace V40toV23.UserAuth
    ''' <summary>
    ''' ユーザデータオブジェクトの変換を行うクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CUser

        ''' <summary>
        ''' [V231]コレクション単位でV4.0DO→V2.3DOへ変換するメソッドです
        ''' </summary>
        ''' <param name="sourceList">V4.0適用コレクション ※Incomingになります</param>
        ''' <returns>V2.3適用コレクション ※Outgoingになります。</returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection(ByVal sourceList As V40UserAuth.CUserInfoCollection) As V23UserAuth.CUserInfoCollection
            ' v3.DataObjectV30.Device.UserAuth names the same V3.0 namespace as the V30UserAuth
            ' alias. The full list is converted to V3.0 before the V2.3 step runs.
            Dim sourceV30DO As v3.DataObjectV30.Device.UserAuth.CUserInfoCollection = V40toV30.UserAuth.CUser.CreateCollection(sourceList)
            Return V30toV23.UserAuth.CUser.CreateCollection(sourceV30DO)
        End Function

        ''' <summary>
        ''' [V231]コレクション単位でV4.0DO→V2.3DOへの変換を開始インデックスを指定して変換するメソッドです
        ''' </summary>
        ''' <param name="sourceList">V4.0適用コレクション ※Incomingになります。</param>
        ''' <param name="destList">V2.3適用コレクション ※Outgoingになります。</param>
        ''' <param name="intStartIndex">変換する開始インデックス</param>
        ''' <returns>変換したアイテム数</returns>
        ''' <remarks>V3.0DOを経由して変換します</remarks>
        Public Shared Function MoveCollection(ByVal sourceList As V40UserAuth.CUserInfoCollection, ByRef destList As V23UserAuth.CUserInfoCollection, ByVal intStartIndex As Integer) As Integer
            ' Every source user is converted to V3.0 regardless of intStartIndex. V30toV23
            ' MoveCollection then applies the index, returns the item count, and may fill or
            ' replace the ByRef destList.
            Dim sourceV30DO As v3.DataObjectV30.Device.UserAuth.CUserInfoCollection = V40toV30.UserAuth.CUser.CreateCollection(sourceList)
            Return V30toV23.UserAuth.CUser.MoveCollection(sourceV30DO, destList, intStartIndex)
        End Function

        ''' <summary>
        ''' [V231]V4.0DOからV2.3DOへ変換するメソッドです
        ''' </summary>
        ''' <param name="source">V4.0適用データオブジェクト ※Incomingになります。</param>
        ''' <param name="dest">V2.3適用データオブジェクト ※Outgoingになります。</param>
        ''' <returns>変換を行ったデータオブジェクト ※Outgoingになります。</returns>
        Public Overloads Shared Function ConvertItem(ByVal source As V40UserAuth.CUserInfo, ByVal dest As V23UserAuth.CUserInfo) As V23UserAuth.CUserInfo
            ' Passing Nothing lets the first step supply the V3.0 user. dest is ByVal, so if the
            ' second step replaces it the caller gets the V2.3 user only through the return value.
            Dim v4v3 As v3.DataObjectV30.Device.UserAuth.CUserInfo = V40toV30.UserAuth.CUser.ConvertItem(source, Nothing)
            Dim v3v2 As V23UserAuth.CUserInfo = V30toV23.UserAuth.CUser.ConvertItem(v4v3, dest)
            Return v3v2
        End Function

        ''' <summary>
        ''' [V313]認証ユーザーセッティングデータオブジェクトの変換を行うメソッドです
        ''' </summary>
        ''' <param name="source">V4.0Auth User Setting ※Incomingになります。</param>
        ''' <param name="dest">V2.3AuthUserSetting ※Outgoingになります。</param>
        ''' <returns>変換を行ったデータオブジェクト ※Outgoingになります。</returns>
        Public Overloads Shared Function ConvertAuthUserSetting(ByVal source As V40UserAuthParam.CAuthUserSetting, ByRef dest As V23UserAuthParam.CAuthUserSetting) As V23UserAuthParam.CAuthUserSetting

            Dim s40 As V40UserAuthParam.CAuthUserSetting = source
            Dim s30 As V30UserAuthParam.CAuthUserSetting
            ' Only the V2.3 setting is handed back through the ByRef dest. The V3.0 setting built
            ' here is dropped when the call ends.
            s30 = V40toV30.UserAuth.CUser.ConvertAuthUserSetting(s40, Nothing)
            Return V30toV23.UserAuth.CUser.ConvertAuthUserSetting(s30, dest)
        End Function

        ''' <summary>
        ''' [V313]タイプカウンタデータオブジェクトの変換を行うメソッドです
        ''' </summary>
        ''' <param name="source">V4.0Type Counter ※Incomingになります。</param>
        ''' <param name="dest">V2.3Type Counter ※Outgoingになります。</param>
        ''' <returns>変換を行ったデータオブジェクト ※Outgoingになります。</returns>
        Public Overloads Shared Function ConvertTypeCounter(ByVal source As V40UserAuthParam.CTypeCounter, ByRef dest As V23UserAuthParam.CTypeCounter) As V23UserAuthParam.CTypeCounter
            Dim s40 As V40UserAuthParam.CTypeCounter = source
            Dim s30 As V30UserAuthParam.CTypeCounter
            ' Both steps use the CUser converters rather than the CTrack ones, even though the
            ' counter types are the same, so the user-side mapping applies here.
            s30 = V40toV30.UserAuth.CUser.ConvertTypeCounter(s40, Nothing)
            Return V30toV23.UserAuth.CUser.ConvertTypeCounter(s30, dest)
        End Function

        ''' <summary>
        ''' [V313]サイズカウンタデータオブジェクトの変換を行うメソッドです
        ''' </summary>
        ''' <param name="source">V4.0Size Counter ※Incomingになります。</param>
        ''' <param name="dest">V2.3Size Counter ※Outgoingになります。</param>
        ''' <returns>変換を行ったデータオブジェクト ※Outgoingになります。</returns>
        Public Overloads Shared Function ConvertSizeCounter(ByVal source As V40UserAuthParam.CSizeCounter, ByRef dest As V23UserAuthParam.CSizeCounter) As V23UserAuthParam.CSizeCounter
            Dim s40 As V40UserAuthParam.CSizeCounter = source
            Dim s30 As V30UserAuthParam.CSizeCounter
            ' Size counters follow the same chain, with dest passed ByRef to the final V30toV23
            ' step.
            s30 = V40toV30.UserAuth.CUser.ConvertSizeCounter(s40, Nothing)
            Return V30toV23.UserAuth.CUser.ConvertSizeCounter(s30, dest)
        End Function

    End Class
End Namespace
