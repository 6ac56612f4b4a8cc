' Converts user information for user authentication from v4.01 to v2.3 through v3.0, covering
' collections, single items, auth user settings and counters. Each method calls the v4.01-to-v3.0
' converter of the same name, then passes that result to the v3.0-to-v2.3 converter, along with
' any caller dest or start index, and returns its result unchanged. No field is read or written
' here, so mapping changes belong in one of the two hops.
Imports V401 = DRADEVIO.bt.psa.v4.DataObjectV401
Imports V30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports V23 = DRADEVIO.bt.psa.v2.DataObjectV23

Namespace V401toV23.UserAuth
    Public Class CUser


        ''' <summary>
        ''' ƒNƒ‰ƒCƒAƒ“ƒgî•ñƒRƒŒƒNƒVƒ‡ƒ““à—e¶¬ˆ—
        ''' </summary>
        ''' <param name="sourceList">•ÏŠ·ŒªƒRƒŒƒNƒVƒ‡ƒ“——</param>
        ''' <returns>—YŽš” ++ 20090713 Add</returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection(ByVal sourceList As V401.Device.UserAuth.CUserInfoCollection) As V23.Device.UserAuth.CUserInfoCollection

            ' The v3.0 list lives only for this call and is never returned to the caller.
            Dim destList As V30.Device.UserAuth.CUserInfoCollection
            Dim _colOut As V23.Device.UserAuth.CUserInfoCollection

            ''=== v4.01 => v3.0 ======================='
            destList = UnityToUnity.V401toV30.UserAuth.CUser.CreateCollection(sourceList)
            ''=== v3.0 => v2.3 ======================='
            _colOut = V30toV23.UserAuth.CUser.CreateCollection(destList)

            ' The second hop's collection is returned as it is; this method doesn't merge into any
            ' existing list.
            Return _colOut

        End Function

        ''' <summary>
        ''' ƒNƒ‰ƒCƒAƒ“ƒgî•ñƒRƒŒƒNƒVƒ‡ƒ““à—e“]‘—ˆ—
        ''' </summary>
        ''' <param name="sourceList">“]‘—ŒªƒRƒŒƒNƒVƒ‡ƒ“——</param>
        ''' <param name="destList">“]‘—æƒRƒŒƒNƒVƒ‡ƒ““à—Ý</param>
        ''' <param name="intStartIndex">“]‘—æ–Ú“Á”’li(‰º‹`—})</param>
        ''' <returns>—YŽš’l(index)@++ 20090713 Add</returns>
        ''' <remarks></remarks>
        Public Shared Function MoveCollection(ByVal sourceList As V401.Device.UserAuth.CUserInfoCollection, ByRef destList As V23.Device.UserAuth.CUserInfoCollection, ByVal intStartIndex As Integer) As Integer

            Dim index As Integer
            Dim _destColV30 As V30.Device.UserAuth.CUserInfoCollection

            ' MoveCollection reuses CreateCollection for the first hop, so the full source list is
            ' converted before any entry is moved.
            _destColV30 = UnityToUnity.V401toV30.UserAuth.CUser.CreateCollection(sourceList)
            ' Entries go into the caller's destList starting at intStartIndex, and the returned
            ' index comes straight from the move step. Because destList is ByRef, a list that the
            ' move step replaces reaches the caller.
            index = V30toV23.UserAuth.CUser.MoveCollection(_destColV30, destList, intStartIndex)

            Return index
        End Function

        ''' <summary>
        ''' ƒNƒ‰ƒCƒAƒ“ƒgî•ñƒRƒŒƒNƒVƒ‡ƒ““à—eƒAƒCƒeƒ€•ÏŠ·ˆ—
        ''' </summary>
        ''' <param name="source">“]‘—ŒªƒAƒCƒeƒ€</param>
        ''' <param name="dest">“]‘—æ‚É“o˜^</param>
        ''' <returns>“]‘—æÀ‘Ì</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As V401.Device.UserAuth.CUserInfo, ByVal dest As V23.Device.UserAuth.CUserInfo) As V23.Device.UserAuth.CUserInfo
            ' dest is ByVal, so the v2.3 item comes back only through the return value, not
            ' through the caller's variable.
            Dim destDataObjV30 As V30.Device.UserAuth.CUserInfo
            ''=== v4.01 => v3.0 ======================='
            destDataObjV30 = UnityToUnity.V401toV30.UserAuth.CUser.ConvertItem(source, Nothing)
            ''=== v3.0 => v2.3 ======================='
            Return V30toV23.UserAuth.CUser.ConvertItem(destDataObjV30, dest)

        End Function

        ''' <summary>
        ''' ”FØ—pƒ†[ƒUپ[گف’èî•ñ¶¬ˆ—
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks>V30‚©‚çV23‚ֈعs‚É””به‚¤‚Ü‚­‚¢‚©‚È‚¢</remarks>
        Public Shared Function ConvertAuthUserSetting(ByVal source As V401.Device.UserAuth.Parameter.CAuthUserSetting, ByRef dest As V23.Device.UserAuth.Parameter.CAuthUserSetting) As V23.Device.UserAuth.Parameter.CAuthUserSetting
            ' Nothing is given as the v3.0 destination, so the caller's dest takes part only in
            ' the v3.0-to-v2.3 step.
            Dim destDataObjV30 As V30.Device.UserAuth.Parameter.CAuthUserSetting
            ''=== v4.01 => v3.0 ======================='
            destDataObjV30 = UnityToUnity.V401toV30.UserAuth.CUser.ConvertAuthUserSetting(source, Nothing)
            ''=== v3.0 => v2.3 ======================='
            Return V30toV23.UserAuth.CUser.ConvertAuthUserSetting(destDataObjV30, dest)

        End Function


        ''' <summary>
        ''' ƒJƒEƒ“ƒ^[•ÏŠ·ˆ—
        ''' </summary>
        ''' <param name="source">•ÏŠ·</param>
        ''' <param name="dest">•ÏŠ·æ</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTypeCounter(ByVal source As V401.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As V23.Device.UserAuth.Parameter.CTypeCounter) As V23.Device.UserAuth.Parameter.CTypeCounter
            ' Routed through the user converters of each version, whereas CTrack's method of the
            ' same name goes through the tracking converters.
            Dim destDataObjV30 As V30.Device.UserAuth.Parameter.CTypeCounter
            ''=== v4.01 => v3.0 ======================='
            destDataObjV30 = UnityToUnity.V401toV30.UserAuth.CUser.ConvertTypeCounter(source, Nothing)
            ''=== v3.0 => v2.3 ======================='
            Return V30toV23.UserAuth.CUser.ConvertTypeCounter(destDataObjV30, dest)
        End Function

        ''' <summary>
        ''' ƒJƒEƒ“ƒ^[•ÏŠ·ˆ—
        ''' </summary>
        ''' <param name="source">•ÏŠ·</param>
        ''' <param name="dest">•ÏŠ·æ</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertSizeCounter(ByVal source As V401.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As V23.Device.UserAuth.Parameter.CSizeCounter) As V23.Device.UserAuth.Parameter.CSizeCounter
            ' Same two-hop path as ConvertTypeCounter; a Nothing source is passed to the first hop
            ' unchecked.
            Dim destDataObjV30 As V30.Device.UserAuth.Parameter.CSizeCounter
            ''=== v4.01 => v3.0 ======================='
            destDataObjV30 = UnityToUnity.V401toV30.UserAuth.CUser.ConvertSizeCounter(source, Nothing)
            ''=== v3.0 => v2.3 ======================='
            Return V30toV23.UserAuth.CUser.ConvertSizeCounter(destDataObjV30, dest)
        End Function

    End Class
End Namespace
