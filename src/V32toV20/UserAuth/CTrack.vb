' Lowers V32 track data (collections, single records, track settings, and type and size counters)
' to the V20 model by passing each value through the V32-to-V30, V30-to-V23 and V23-to-V20
' converters in that order. Only the last hop sees a caller-supplied destination, while the
' earlier hops get Nothing as their target or go through CreateCollection. The class holds no
' fields and every method is Shared, so the methods can be called in any order.
Imports DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth
Imports DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter


Namespace V32toV20.UserAuth

    Public Class CTrack

        Public Shared Function CreateCollection( _
                    ByVal sourceList As v3.DataObjectV32.Device.UserAuth.CTrackInfoCollection) _
                      As v2.DataObject.Device.UserAuth.CTrackInfoCollection

            Dim tList As v2.DataObjectV23.Device.UserAuth.CTrackInfoCollection
            ' The inner CreateCollection runs first and yields a V30 collection, which the outer
            ' call turns into V23; the V23-to-V20 step then produces the returned list.
            tList = v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth.CTrack.CreateCollection(v4.DataConvertV401.UnityToUnity.V32toV30.UserAuth.CTrack.CreateCollection(sourceList))
            Return v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.CreateCollection(tList)

        End Function

        ''' <summary>
        ''' Returns the Integer that the V23-to-V20 MoveCollection gives back for the move into
        ''' destList starting at intStartIndex.
        ''' </summary>
        Public Shared Function MoveCollection( _
                  ByVal sourceList As v3.DataObjectV32.Device.UserAuth.CTrackInfoCollection, _
                  ByRef destList As v2.DataObject.Device.UserAuth.CTrackInfoCollection, _
                  ByVal intStartIndex As Integer) As Integer

            Dim tList As v2.DataObjectV23.Device.UserAuth.CTrackInfoCollection
            ' Even when moving, the first two hops use CreateCollection, so the whole source list
            ' is converted into new intermediate collections before anything is moved; destList
            ' and intStartIndex reach only the last hop.
            tList = v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth.CTrack.CreateCollection(v4.DataConvertV401.UnityToUnity.V32toV30.UserAuth.CTrack.CreateCollection(sourceList))
            Return v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.MoveCollection(tList, destList, intStartIndex)

        End Function

        ''' <summary>
        ''' dest is ByVal here, so if the final converter assigns a different object to it, the
        ''' caller's variable still holds the old reference; callers must use the returned object.
        ''' </summary>
        Public Shared Function ConvertItem( _
                 ByVal source As v3.DataObjectV32.Device.UserAuth.CTrackInfo, _
                  ByVal dest As v2.DataObject.Device.UserAuth.CTrackInfo) _
                  As v2.DataObject.Device.UserAuth.CTrackInfo

            ' Both intermediate hops receive Nothing as their target, so neither reuses an
            ' existing V30 or V23 record.
            Dim tTrack32 As v2.DataObjectV23.Device.UserAuth.CTrackInfo = v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth.CTrack.ConvertItem( _
                v4.DataConvertV401.UnityToUnity.V32toV30.UserAuth.CTrack.ConvertItem(source, Nothing), Nothing)
            Return v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.ConvertItem( _
              tTrack32, dest)

        End Function


        ''' <summary>
        ''' The same three-hop chain is used for track settings; dest is ByRef here and is passed on
        ''' only to the V23-to-V20 step.
        ''' </summary>
        Public Shared Function ConvertTrackSetting( _
            ByVal source As v3.DataObjectV32.Device.UserAuth.Parameter.CTrackSetting, _
          ByRef dest As v2.DataObject.Device.UserAuth.Parameter.CTrackSetting _
          ) As v2.DataObject.Device.UserAuth.Parameter.CTrackSetting

            ' copy contents
            Dim dataFrom As v3.DataObjectV32.Device.UserAuth.Parameter.CTrackSetting = source
            Dim dataTo As v3.DataObjectV30.Device.UserAuth.Parameter.CTrackSetting = Nothing
            dataTo = v4.DataConvertV401.UnityToUnity.V32toV30.UserAuth.CTrack.ConvertTrackSetting(dataFrom, dataTo)
            Dim dataTo32 As v2.DataObjectV23.Device.UserAuth.Parameter.CTrackSetting = Nothing
            dataTo32 = v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth.CTrack.ConvertTrackSetting(dataTo, dataTo32)

            Return v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.ConvertTrackSetting(dataTo32, dest)

        End Function


        Public Shared Function ConvertTypeCounter( _
            ByVal source As v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter, _
          ByRef dest As v2.DataObject.Device.UserAuth.Parameter.CTypeCounter _
          ) As v2.DataObject.Device.UserAuth.Parameter.CTypeCounter

            ' copy contents
            Dim dataFrom As v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter = source
            Dim dataTo As v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter = Nothing
            ' Uses the CTrack step converters at every hop; CUser has a counter method with the
            ' same parameter types that runs through the CUser converters instead.
            dataTo = v4.DataConvertV401.UnityToUnity.V32toV30.UserAuth.CTrack.ConvertTypeCounter(dataFrom, dataTo)
            Dim dataTo32 As v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter = Nothing
            dataTo32 = v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth.CTrack.ConvertTypeCounter(dataTo, dataTo32)

            Return v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.ConvertTypeCounter(dataTo32, dest)

        End Function

        Public Shared Function ConvertSizeCounter( _
            ByVal source As v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter, _
          ByRef dest As v2.DataObject.Device.UserAuth.Parameter.CSizeCounter _
          ) As v2.DataObject.Device.UserAuth.Parameter.CSizeCounter

            ' copy contents
            Dim dataFrom As v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter = source
            Dim dataTo As v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter = Nothing
            ' The V30 value returned from the first hop, not the Nothing it started as, is what
            ' the V30-to-V23 step receives.
            dataTo = v4.DataConvertV401.UnityToUnity.V32toV30.UserAuth.CTrack.ConvertSizeCounter(dataFrom, dataTo)
            Dim dataTo32 As v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter = Nothing
            dataTo32 = v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth.CTrack.ConvertSizeCounter(dataTo, dataTo32)

            ' The CSizeCounter result comes from this final hop, the only one given the caller's
            ' dest.
            Return v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.ConvertSizeCounter(dataTo32, dest)

        End Function

    End Class

End Namespace
