' Converts V2.0 user authentication CTrackInfo data to the V3.2.2 types in the v4 namespace. This
' covers single items, their collection, and the track setting, type counter and size counter
' parameters. Each method chains V2.0 to V2.3, V2.3 to V4.0, then V4.0 to V3.2.2, innermost first,
' so every stage consumes the previous stage's output. No state is kept, and exceptions pass
' through unchanged.
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth
Namespace V20toV322.UserAuth

    Public Class CTrack

        Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfoCollection) As CTrackInfoCollection
            Try
                ' The V4.0 collection built by the first two stages is the input from which the
                ' final stage creates the returned V3.2.2 collection.
                Return V40toV322.UserAuth.CTrack.CreateCollection(V23toV40.UserAuth.CTrack.CreateCollection(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CTrack.CreateCollection(sourceList)))
            Catch ex As Exception
                Throw
            End Try
        End Function

        Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfoCollection, ByRef destList As CTrackInfoCollection, ByVal intStartIndex As Integer) As Integer
            Try
                ' The first two stages build a V4.0 collection. The final stage copies it into
                ' destList starting at intStartIndex, and its Integer is returned unchanged.
                Return V40toV322.UserAuth.CTrack.MoveCollection(V23toV40.UserAuth.CTrack.CreateCollection(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CTrack.CreateCollection(sourceList)), destList, intStartIndex)
            Catch ex As Exception
                Throw
            End Try
        End Function

        ''' <summary>
        ''' Here dest is ByVal, unlike in the parameter methods below. If the final stage replaces
        ''' the object, only the returned CTrackInfo carries the new one, and the caller's variable
        ''' keeps its old reference.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfo, ByVal dest As CTrackInfo) As CTrackInfo
            Try
                Return V40toV322.UserAuth.CTrack.ConvertItem(V23toV40.UserAuth.CTrack.ConvertItem(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CTrack.ConvertItem(source, Nothing), Nothing), dest)
            Catch ex As Exception
                Throw
            End Try
        End Function

        Public Shared Function ConvertTrackSetting(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTrackSetting, ByRef dest As Parameter.CTrackSetting) As Parameter.CTrackSetting
            Try
                ' The intermediate stages get Nothing as destination, so the caller's dest reaches
                ' only the V4.0-to-V3.2.2 stage.
                Return V40toV322.UserAuth.CTrack.ConvertTrackSetting(V23toV40.UserAuth.CTrack.ConvertTrackSetting(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CTrack.ConvertTrackSetting(source, Nothing), Nothing), dest)
            Catch ex As Exception
                Throw
            End Try
        End Function

        Public Shared Function ConvertTypeCounter(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As Parameter.CTypeCounter) As Parameter.CTypeCounter
            Try
                Return V40toV322.UserAuth.CTrack.ConvertTypeCounter(V23toV40.UserAuth.CTrack.ConvertTypeCounter(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CTrack.ConvertTypeCounter(source, Nothing), Nothing), dest)
            Catch ex As Exception
                Throw
            End Try
        End Function

        Public Shared Function ConvertSizeCounter(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As Parameter.CSizeCounter) As Parameter.CSizeCounter
            Try
                ' Size counters follow the same three-stage order and return the final stage's
                ' object.
                Return V40toV322.UserAuth.CTrack.ConvertSizeCounter(V23toV40.UserAuth.CTrack.ConvertSizeCounter(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CTrack.ConvertSizeCounter(source, Nothing), Nothing), dest)
            Catch ex As Exception
                Throw
            End Try
        End Function

    End Class

End Namespace
