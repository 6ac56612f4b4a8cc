' Converts user-authentication tracking data from v4.01 to v2.3, always in two hops through v3.0.
' The v4.01-to-v3.0 converter of the same name builds a v3.0 object, and the v3.0-to-v2.3
' converter turns that into the returned v2.3 form. Item-level methods pass Nothing as the v3.0
' destination and hand the caller's dest only to the second hop. The hops can't be swapped,
' because each accepts only the version the one before it produces.
Imports V401 = DRADEVIO.bt.psa.v4.DataObjectV401
Imports V30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports V23 = DRADEVIO.bt.psa.v2.DataObjectV23

Namespace V401toV23.UserAuth
    Public Class CTrack


        ''' <summary>
        ''' ƒNƒ‰ƒCƒAƒ“ƒgî•ñƒRƒŒƒNƒVƒ‡ƒ““à—e¶¬ˆ—
        ''' </summary>
        ''' <param name="sourceList">•ÏŠ·ŒªƒRƒŒƒNƒVƒ‡ƒ“——</param>
        ''' <returns>—YŽš” ++ 20090713 Add</returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection(ByVal sourceList As V401.Device.UserAuth.CTrackInfoCollection) As V23.Device.UserAuth.CTrackInfoCollection

            ' Holds the whole list after the first hop and lives only inside this call.
            Dim destList As V30.Device.UserAuth.CTrackInfoCollection
            Dim _colOut As V23.Device.UserAuth.CTrackInfoCollection

            destList = UnityToUnity.V401toV30.UserAuth.CTrack.CreateCollection(sourceList)

            ' The second hop supplies the v2.3 collection. Unlike MoveCollection, nothing is
            ' merged into a list the caller already has.
            _colOut = V30toV23.UserAuth.CTrack.CreateCollection(destList)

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
        Public Shared Function MoveCollection(ByVal sourceList As V401.Device.UserAuth.CTrackInfoCollection, ByRef destList As V23.Device.UserAuth.CTrackInfoCollection, ByVal intStartIndex As Integer) As Integer

            Dim index As Integer
            Dim _destColV30 As V30.Device.UserAuth.CTrackInfoCollection

            ' The source is first converted in full with CreateCollection, since the v3.0-to-v2.3
            ' move step takes a v3.0 collection.
            _destColV30 = UnityToUnity.V401toV30.UserAuth.CTrack.CreateCollection(sourceList)
            ' Moves the v3.0 entries into the caller's destList starting at intStartIndex, and the
            ' index it returns is passed back unchanged. destList is ByRef here, so if the move
            ' step replaces the list, the caller sees the new one.
            index = V30toV23.UserAuth.CTrack.MoveCollection(_destColV30, destList, intStartIndex)

            Return index
        End Function

        ''' <summary>
        ''' ƒNƒ‰ƒCƒAƒ“ƒgî•ñƒRƒŒƒNƒVƒ‡ƒ““à—eƒAƒCƒeƒ€•ÏŠ·ˆ—
        ''' </summary>
        ''' <param name="source">“]‘—ŒªƒAƒCƒeƒ€</param>
        ''' <param name="dest">“]‘—æ‚É“o˜^</param>
        ''' <returns>“]‘—æÀ‘Ì</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As V401.Device.UserAuth.CTrackInfo, ByVal dest As V23.Device.UserAuth.CTrackInfo) As V23.Device.UserAuth.CTrackInfo
            ' dest is ByVal here, unlike the other item methods, so the caller's variable is never
            ' reassigned; the v2.3 item comes back only through the return value.
            Dim destDataObjV30 As V30.Device.UserAuth.CTrackInfo

            ''=== v4.01 => v3.0 ======================='
            destDataObjV30 = UnityToUnity.V401toV30.UserAuth.CTrack.ConvertItem(source, Nothing)
            ''=== v3.0 => v2.3 ======================='
            Return V30toV23.UserAuth.CTrack.ConvertItem(destDataObjV30, dest)

        End Function

        ''' <summary>
        ''' ‰Ò“®—pƒpƒXƒڈپ[ƒhگف’èî•ñ•ÏŠ·ˆ—
        ''' </summary>
        ''' <param name="source">•ÏŠ·</param>
        ''' <param name="dest">•ÏŠ·æ</param>
        ''' <returns>•ÏŠ·æ</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTrackSetting(ByVal source As V401.Device.UserAuth.Parameter.CTrackSetting, _
                                               ByRef dest As V23.Device.UserAuth.Parameter.CTrackSetting) _
                                               As V23.Device.UserAuth.Parameter.CTrackSetting

            ' Setting and counter methods follow the same two-hop pattern. dest is ByRef, so if
            ' the v3.0-to-v2.3 step creates or replaces the destination, the caller sees it.
            Dim destdataobjv30 As V30.Device.UserAuth.Parameter.CTrackSetting
            ''=== v4.01 => v3.0 ======================='
            destdataobjv30 = UnityToUnity.V401toV30.UserAuth.CTrack.ConvertTrackSetting(source, Nothing)
            ''=== v3.0 => v2.3 ======================='

            Return V30toV23.UserAuth.CTrack.ConvertTrackSetting(destdataobjv30, dest)

        End Function

        ''' <summary>
        ''' ƒJƒEƒ“ƒ^[•ÏŠ·ˆ—
        ''' </summary>
        ''' <param name="source">•ÏŠ·</param>
        ''' <param name="dest">•ÏŠ·æ</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTypeCounter(ByVal source As V401.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As V23.Device.UserAuth.Parameter.CTypeCounter) As V23.Device.UserAuth.Parameter.CTypeCounter

            ' Type counters go through the tracking converters of each version, not the user ones,
            ' even though CUser has a method with the same name and types.
            Dim destdataobjv30 As V30.Device.UserAuth.Parameter.CTypeCounter

            destdataobjv30 = UnityToUnity.V401toV30.UserAuth.CTrack.ConvertTypeCounter(source, Nothing)

            Return V30toV23.UserAuth.CTrack.ConvertTypeCounter(destdataobjv30, dest)

        End Function
        ''' <summary>
        ''' ƒJƒEƒ“ƒ^[•ÏŠ·ˆ—
        ''' </summary>
        ''' <param name="source">•ÏŠ·</param>
        ''' <param name="dest">•ÏŠ·æ</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertSizeCounter(ByVal source As V401.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As V23.Device.UserAuth.Parameter.CSizeCounter) As V23.Device.UserAuth.Parameter.CSizeCounter

            ' Same path as ConvertTypeCounter, but for size counters; a Nothing source is handed
            ' to the first hop unchecked.
            Dim destdataobjv30 As V30.Device.UserAuth.Parameter.CSizeCounter
            ''=== v4.01 => v3.0 ======================='
            destdataobjv30 = UnityToUnity.V401toV30.UserAuth.CTrack.ConvertSizeCounter(source, Nothing)
            ''=== v3.0 => v2.3 ======================='
            Return V30toV23.UserAuth.CTrack.ConvertSizeCounter(destdataobjv30, dest)

        End Function

    End Class
End Namespace
