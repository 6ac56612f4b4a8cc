Imports DRADEVIO.bt.psa.v2
Imports DRADEVIO.bt.psa.v4.DataObjectV322
Imports DRADEVIO.bt.psa.v4.DataObjectV40
Namespace V23toV322.UserAuth
#Region "CAuthSetting"
    Public Class CAuthSetting

        ''' <summary>Convert CAuthSetting.</summary>
        ''' <param name="source">Source CAuthSetting.</param>
        ''' <returns>Return destination.</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DataObjectV23.Device.UserAuth.CAuthSetting, ByRef dest As DataObjectV322.Device.UserAuth.CAuthSetting) As DataObjectV322.Device.UserAuth.CAuthSetting

            Dim dest322 As DataObjectV322.Device.UserAuth.CAuthSetting
            Dim source322 As DataObjectV40.Device.UserAuth.CAuthSetting

            ' The V4.0 setting is made without a destination and is kept only long enough to feed
            ' the next line.
            source322 = V23toV40.UserAuth.CAuthSetting.ConvertItem(source, Nothing)
            ' dest is ByRef, so a replacement made by the V3.22 converter through its own ByRef
            ' parameter also reaches the caller.
            dest322 = V40toV322.UserAuth.CAuthSetting.ConvertItem(source322, dest)

            Return dest322
        End Function

        ''' <summary>Convert CActiveDirectoryDomainInfo.</summary>
        ''' <param name="source">Source CActiveDirectoryDomainInfo.</param>
        ''' <param name="dest">Destination CActiveDirectoryDomainInfo.</param>
        ''' <returns>Return destination .</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList(ByVal source As DataObjectV23.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo, ByRef dest As DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

            Dim dest322 As DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            Dim source322 As DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

            ' Active Directory domain information takes the same V2.3 to V4.0 to V3.22 route as
            ' the whole authentication setting above.
            source322 = V23toV40.UserAuth.CAuthSetting.ConvertList(source, Nothing)
            dest322 = V40toV322.UserAuth.CAuthSetting.ConvertList(source322, dest)

            Return dest322
        End Function

    End Class
#End Region
#Region "CTrack"
    Public Class CTrack

        ''' <summary>Convert CTrack.</summary>
        ''' <param name="sourceList">Source TrackCollection.</param>
        ''' <returns>Return TrackCollection.</returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection(ByVal sourceList As DataObjectV23.Device.UserAuth.CTrackInfoCollection) As DataObjectV322.Device.UserAuth.CTrackInfoCollection

            Dim destList As DataObjectV322.Device.UserAuth.CTrackInfoCollection
            Dim desttrack As DataObjectV40.Device.UserAuth.CTrackInfoCollection
            ' The full V4.0 track collection is built first, and the V3.22 collection is then
            ' created from it, so the returned list comes from the second stage.
            desttrack = DataConvertV401.UnityToUnity.V23toV40.UserAuth.CTrack.CreateCollection(sourceList)
            destList = DataConvertV401.UnityToUnity.V40toV322.UserAuth.CTrack.CreateCollection(desttrack)
            Return destList

        End Function

        ''' <summary>Convert CTrack.</summary>
        ''' <param name="sourceList">Source TrackCollection.</param>
        ''' <param name="destList">Destination TrackCollection.</param>
        ''' <returns>Return number of source data.</returns>
        ''' <remarks></remarks>
        Public Shared Function MoveCollection(ByVal sourceList As DataObjectV23.Device.UserAuth.CTrackInfoCollection, ByRef destList As DataObjectV322.Device.UserAuth.CTrackInfoCollection, ByVal intStartIndex As Integer) As Integer

            Dim sourcetrack As DataObjectV40.Device.UserAuth.CTrackInfoCollection
            ' The full source is converted to V4.0 before the move, so the count returned and the
            ' handling of intStartIndex belong to the V40toV322 move rather than to this wrapper.
            sourcetrack = DataConvertV401.UnityToUnity.V23toV40.UserAuth.CTrack.CreateCollection(sourceList)
            MoveCollection = DataConvertV401.UnityToUnity.V40toV322.UserAuth.CTrack.MoveCollection(sourcetrack, destList, intStartIndex)

        End Function

        ''' <summary>Convert CTrack.</summary>
        ''' <param name="source">Source CTrack.</param>
        ''' <param name="dest">Destination CTrack.</param>
        ''' <returns>Return destination CTrack.</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DataObjectV23.Device.UserAuth.CTrackInfo, ByVal dest As DataObjectV322.Device.UserAuth.CTrackInfo) As DataObjectV322.Device.UserAuth.CTrackInfo

            Dim sourcetrack As DataObjectV40.Device.UserAuth.CTrackInfo
            Dim desttrack As DataObjectV322.Device.UserAuth.CTrackInfo
            ' The first stage gets no destination, and dest, which is ByVal here, goes only to the
            ' second stage, so callers must use the returned object rather than expect their
            ' variable to change.
            sourcetrack = DataConvertV401.UnityToUnity.V23toV40.UserAuth.CTrack.ConvertItem(source, Nothing)
            desttrack = DataConvertV401.UnityToUnity.V40toV322.UserAuth.CTrack.ConvertItem(sourcetrack, dest)
            Return desttrack

        End Function

        ''' <summary>Convert CTrackSetting.</summary>
        ''' <param name="source">Source CTrackSetting.</param>
        ''' <param name="dest">Destination CTrackSetting.</param>
        ''' <returns>Return destination .</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTrackSetting(ByVal source As DataObjectV23.Device.UserAuth.Parameter.CTrackSetting, ByRef dest As DataObjectV322.Device.UserAuth.Parameter.CTrackSetting) As DataObjectV322.Device.UserAuth.Parameter.CTrackSetting

            Dim sourcetrack As DataObjectV40.Device.UserAuth.Parameter.CTrackSetting
            Dim desttrack As DataObjectV322.Device.UserAuth.Parameter.CTrackSetting
            ' Track settings follow the same two-stage route, with the caller's ByRef dest given
            ' only to the V3.22 step.
            sourcetrack = DataConvertV401.UnityToUnity.V23toV40.UserAuth.CTrack.ConvertTrackSetting(source, Nothing)
            desttrack = DataConvertV401.UnityToUnity.V40toV322.UserAuth.CTrack.ConvertTrackSetting(sourcetrack, dest)

            Return desttrack

        End Function

        ''' <summary>Convert CTypeCounter.</summary>
        ''' <param name="source">Source CTypeCounter.</param>
        ''' <param name="dest">Destination CTypeCounter.</param>
        ''' <returns>Return destination CTypeCounter.</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTypeCounter(ByVal source As DataObjectV23.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As DataObjectV322.Device.UserAuth.Parameter.CTypeCounter) As DataObjectV322.Device.UserAuth.Parameter.CTypeCounter
            Dim sourcetrack As DataObjectV40.Device.UserAuth.Parameter.CTypeCounter
            Dim desttrack As DataObjectV322.Device.UserAuth.Parameter.CTypeCounter
            ' Type counters are converted in the same order, and the V4.0 counter exists only as a
            ' local intermediate.
            sourcetrack = DataConvertV401.UnityToUnity.V23toV40.UserAuth.CTrack.ConvertTypeCounter(source, Nothing)
            desttrack = DataConvertV401.UnityToUnity.V40toV322.UserAuth.CTrack.ConvertTypeCounter(sourcetrack, dest)

            Return desttrack
        End Function

        ''' <summary>Convert CSizeCounter.</summary>
        ''' <param name="source">Source CSizeCounter.</param>
        ''' <param name="dest">Destination CSizeCounter.</param>
        ''' <returns>Return destination CSizeCounter.</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertSizeCounter(ByVal source As DataObjectV23.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As DataObjectV322.Device.UserAuth.Parameter.CSizeCounter) As DataObjectV322.Device.UserAuth.Parameter.CSizeCounter

            Dim sourcetrack As DataObjectV40.Device.UserAuth.Parameter.CSizeCounter
            Dim desttrack As DataObjectV322.Device.UserAuth.Parameter.CSizeCounter
            ' Size counters take the identical route, so a change in either stage alters the V3.22
            ' counter returned here.
            sourcetrack = DataConvertV401.UnityToUnity.V23toV40.UserAuth.CTrack.ConvertSizeCounter(source, Nothing)
            desttrack = DataConvertV401.UnityToUnity.V40toV322.UserAuth.CTrack.ConvertSizeCounter(sourcetrack, dest)

            Return desttrack

        End Function

    End Class
#End Region
End Namespace
