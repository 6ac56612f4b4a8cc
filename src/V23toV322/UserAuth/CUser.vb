' Converts user information from V23 to V322 through a V40 intermediate rather than V30. Each
' method runs the V23toV40 converter, then passes that result to the V40toV322 converter and
' returns what it gives back. It covers user collections, moving users into an existing
' collection, single users, authentication user settings and type and size counters. No state is
' kept between calls.
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter

Namespace V23toV322.UserAuth
Public Class CUser
#Region "V23に向けたMETHOD群"
    ''' <summary>
    ''' 新しい項目コレクションを作る
    ''' </summary>
    ''' <returns>新しい項目コレクション</returns>
    ''' <remarks></remarks>
    Public Shared Function CreateCollection(ByVal sourceList As CUserInfoCollection) As DataObjectV322.Device.UserAuth.CUserInfoCollection
        ' The intermediate collection is a V40 object; it exists only for this call and is handed
        ' straight to the V40toV322 step.
        Dim vDest30to32 As DataObjectV40.Device.UserAuth.CUserInfoCollection
        vDest30to32 = DataConvertV401.UnityToUnity.V23toV40.UserAuth.CUser.CreateCollection(sourceList)
        Dim vReturn As DataObjectV322.Device.UserAuth.CUserInfoCollection
        vReturn = DataConvertV401.UnityToUnity.V40toV322.UserAuth.CUser.CreateCollection(vDest30to32)
        Return vReturn
    End Function

    ''' <summary>
    ''' ある項目コレクションの項目群を移し変えます
    ''' </summary>
    ''' <param name="sourceList">移し元</param>
    ''' <param name="destList">移し先</param>
    ''' <param name="intStartIndex">どの項目以降を移すか（identifier基準）</param>
    ''' <remarks>-1がエラーです</remarks>
    Public Shared Function MoveCollection(ByVal sourceList As CUserInfoCollection, _
            ByRef destList As DataObjectV322.Device.UserAuth.CUserInfoCollection, _
            ByVal intStartIndex As Integer) As Integer
        Dim vSource30 As DataObjectV40.Device.UserAuth.CUserInfoCollection
        ' The full source list is converted before intStartIndex is applied, so the start index is
        ' taken against the V40 collection, and the whole list is converted whatever its value.
        vSource30 = DataConvertV401.UnityToUnity.V23toV40.UserAuth.CUser.CreateCollection(sourceList)
        Return DataConvertV401.UnityToUnity.V40toV322.UserAuth.CUser.MoveCollection(vSource30, destList, intStartIndex)
    End Function

    ''' <summary>
    ''' ３２へは０で渡す
    ''' </summary>
    ''' <param name="source">変換元データ</param>
    ''' <param name="dest">その時点で存在するデータ、トロイ樽O：終端）</param>
    ''' <returns></returns>
    ''' <remarks>0で渡す</remarks>
    Public Overloads Shared Function ConvertItem(ByVal source As CUserInfo, _
            ByVal dest As DataObjectV322.Device.UserAuth.CUserInfo) As DataObjectV322.Device.UserAuth.CUserInfo
        Dim vDest40 As DataObjectV40.Device.UserAuth.CUserInfo
        ' Passing Nothing makes the V23toV40 step build a new V40 user; the caller's dest is used
        ' only by the V40toV322 step.
        vDest40 = DataConvertV401.UnityToUnity.V23toV40.UserAuth.CUser.ConvertItem(source, Nothing)
        Dim vReturn As DataObjectV322.Device.UserAuth.CUserInfo
        ' dest is ByVal, so only the returned object carries the result back to the caller.
        vReturn = DataConvertV401.UnityToUnity.V40toV322.UserAuth.CUser.ConvertItem(vDest40, dest)
        Return vReturn
    End Function

    Public Overloads Shared Function ConvertAuthUserSetting(ByVal source As CAuthUserSetting, _
        ByRef dest As DataObjectV322.Device.UserAuth.Parameter.CAuthUserSetting) As DataObjectV322.Device.UserAuth.Parameter.CAuthUserSetting

        Dim vDest30 As DataObjectV40.Device.UserAuth.Parameter.CAuthUserSetting
        Dim vDest33 As DataObjectV322.Device.UserAuth.Parameter.CAuthUserSetting
        ' The first stage gets no destination; the caller's dest, passed ByRef, is handed on to
        ' the second stage and is never assigned in this method itself.
        vDest30 = DataConvertV401.UnityToUnity.V23toV40.UserAuth.CUser.ConvertAuthUserSetting(source, Nothing)
        vDest33 = DataConvertV401.UnityToUnity.V40toV322.UserAuth.CUser.ConvertAuthUserSetting(vDest30, dest)

        Return vDest33

    End Function

    Public Overloads Shared Function ConvertTypeCounter(ByVal source As CTypeCounter, _
        ByRef dest As DataObjectV322.Device.UserAuth.Parameter.CTypeCounter) As DataObjectV322.Device.UserAuth.Parameter.CTypeCounter

        Dim vDest30 As DataObjectV40.Device.UserAuth.Parameter.CTypeCounter
        Dim vDest33 As DataObjectV322.Device.UserAuth.Parameter.CTypeCounter
        ' Type and size counters use the same two steps: V23toV40 into a new V40 object, then
        ' V40toV322 with the caller's dest.
        vDest30 = DataConvertV401.UnityToUnity.V23toV40.UserAuth.CUser.ConvertTypeCounter(source, Nothing)
        vDest33 = DataConvertV401.UnityToUnity.V40toV322.UserAuth.CUser.ConvertTypeCounter(vDest30, dest)

        Return vDest33

    End Function

    Public Overloads Shared Function ConvertSizeCounter(ByVal source As CSizeCounter, _
        ByRef dest As DataObjectV322.Device.UserAuth.Parameter.CSizeCounter) As DataObjectV322.Device.UserAuth.Parameter.CSizeCounter

        Dim vDest30 As DataObjectV40.Device.UserAuth.Parameter.CSizeCounter
        Dim vDest33 As DataObjectV322.Device.UserAuth.Parameter.CSizeCounter
        vDest30 = DataConvertV401.UnityToUnity.V23toV40.UserAuth.CUser.ConvertSizeCounter(source, Nothing)
        vDest33 = DataConvertV401.UnityToUnity.V40toV322.UserAuth.CUser.ConvertSizeCounter(vDest30, dest)

        Return vDest33

    End Function

#End Region

End Class
End Namespace
