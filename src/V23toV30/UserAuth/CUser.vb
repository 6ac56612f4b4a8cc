' Bridges V2.3 user-authentication objects to their V3.0 forms. Each call is handed, unchanged, to
' the same-named method of DataConvertV30.UnityToUnity.V23toV30.UserAuth.CUser, and its result is
' returned. No conversion logic or state lives here, so behaviour on Nothing, empty collections or
' bad indexes is whatever that converter does. The collection, single-user, setting and counter
' conversions are independent of each other, and no call order is required.
Imports DRADEVIO.bt.psa.v2
Imports DRADEVIO.bt.psa.v3
Namespace V23toV30.UserAuth
    Public Class CUser

        ''' <summary>Convert CUserInfoCollection.</summary>
        ''' <param name="sourceList">Source CUserInfoCollection.</param>
        ''' <returns>Return destination CUserInfoCollection.</returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection(ByVal sourceList As DataObjectV23.Device.UserAuth.CUserInfoCollection) As DataObjectV30.Device.UserAuth.CUserInfoCollection

            Dim destList As DataObjectV30.Device.UserAuth.CUserInfoCollection
            ' The destination collection is built by the V3.0 converter; this wrapper neither
            ' creates nor inspects it.
            destList = DataConvertV30.UnityToUnity.V23toV30.UserAuth.CUser.CreateCollection(sourceList)
            Return destList

        End Function

        ''' <summary>Convert CUserInfoCollection.</summary>
        ''' <param name="sourceList">Source CUserInfoCollection.</param>
        ''' <param name="destList">Destination CUserInfoCollection.</param>
        ''' <returns>Return number of source data.</returns>
        ''' <remarks></remarks>
        Public Shared Function MoveCollection(ByVal sourceList As DataObjectV23.Device.UserAuth.CUserInfoCollection, ByRef destList As DataObjectV30.Device.UserAuth.CUserInfoCollection, ByVal intStartIndex As Integer) As Integer

            Dim intCount As Integer
            ' intStartIndex is passed through untouched, and the count returned is the V3.0
            ' converter's count rather than one taken here from destList.
            intCount = DataConvertV30.UnityToUnity.V23toV30.UserAuth.CUser.MoveCollection(sourceList, destList, intStartIndex)
            Return intCount

        End Function

        ''' <summary>Convert CUserInfo.</summary>
        ''' <param name="source">Source CUserInfo.</param>
        ''' <param name="dest">Destination CUserInfo.</param>
        ''' <returns>Return destination CUserInfo.</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DataObjectV23.Device.UserAuth.CUserInfo, ByVal dest As DataObjectV30.Device.UserAuth.CUserInfo) As DataObjectV30.Device.UserAuth.CUserInfo

            Dim destUser As DataObjectV30.Device.UserAuth.CUserInfo
            ' dest is ByVal in this method, so even if the callee replaced it, the caller's own
            ' variable would not change, and callers must use the returned object.
            destUser = DataConvertV30.UnityToUnity.V23toV30.UserAuth.CUser.ConvertItem(source, dest)
            Return destUser

        End Function

        ''' <summary>Convert CAuthUserSetting.</summary>
        ''' <param name="source">Source CAuthUserSetting.</param>
        ''' <param name="dest">Destination CAuthUserSetting.</param>
        ''' <returns>Return destination CAuthUserSetting.</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertAuthUserSetting(ByVal source As DataObjectV23.Device.UserAuth.Parameter.CAuthUserSetting, ByRef dest As DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting) As DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting

            Dim destSetting As DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting
            ' dest is ByRef in this method, so a replacement the callee writes back through a
            ' ByRef parameter reaches the caller's variable as well as the returned value.
            destSetting = DataConvertV30.UnityToUnity.V23toV30.UserAuth.CUser.ConvertAuthUserSetting(source, dest)
            Return destSetting

        End Function

        ''' <summary>Convert CTypeCounter.</summary>
        ''' <param name="source">Source CTypeCounter.</param>
        ''' <param name="dest">Destination CTypeCounter.</param>
        ''' <returns>Return destination CTypeCounter.</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTypeCounter(ByVal source As DataObjectV23.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As DataObjectV30.Device.UserAuth.Parameter.CTypeCounter) As DataObjectV30.Device.UserAuth.Parameter.CTypeCounter

            Dim destCounter As DataObjectV30.Device.UserAuth.Parameter.CTypeCounter
            ' This is the same pass-through as ConvertAuthUserSetting: the result comes straight
            ' from the V3.0 converter, and dest keeps its ByRef link to the caller.
            destCounter = DataConvertV30.UnityToUnity.V23toV30.UserAuth.CUser.ConvertTypeCounter(source, dest)
            Return destCounter

        End Function

        ''' <summary>Convert CSizeCounter.</summary>
        ''' <param name="source">Source CSizeCounter.</param>
        ''' <param name="dest">Destination CSizeCounter.</param>
        ''' <returns>Return destination CSizeCounter.</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertSizeCounter(ByVal source As DataObjectV23.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As DataObjectV30.Device.UserAuth.Parameter.CSizeCounter) As DataObjectV30.Device.UserAuth.Parameter.CSizeCounter

            Dim destCounter As DataObjectV30.Device.UserAuth.Parameter.CSizeCounter
            ' Size counters take the same route, with the returned object and the ByRef dest both
            ' coming from the V3.0 converter.
            destCounter = DataConvertV30.UnityToUnity.V23toV30.UserAuth.CUser.ConvertSizeCounter(source, dest)
            Return destCounter

        End Function

    End Class
End Namespace
