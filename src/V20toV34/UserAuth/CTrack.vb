' Upgrades tracking records and their setting and counter parameters from the V20 model to V34 by
' nesting three converters: V20 to V23 from DataConvertV23, then V23 to V30 and V30 to V34 from
' DataConvertV401. Intermediate objects live only inside each call expression, and only the final
' stage sees the caller's destination. MoveCollection differs from the rest: it first builds a
' fresh V30 collection, and only the last stage moves that collection into the caller's list.
Imports DRADEVIO.bt.psa.v2

Namespace V20toV34.UserAuth
    ''' <summary>
    ''' All members are Shared and the class has no fields, so calls need no instance and share no
    ''' state.
    ''' </summary>
    Public Class CTrack

        ''' <summary>
        ''' Create collection v34 from collection v20
        ''' </summary>
        ''' <param name="sourceList"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function CreateCollection(ByVal sourceList As DataObject.Device.UserAuth.CTrackInfoCollection) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CTrackInfoCollection
            ' Each stage builds a new collection from the previous one. The V20 list therefore
            ' passes through a V23 and a V30 collection before the V34 collection is returned.
            Return DataConvertV401.UnityToUnity.V30toV34.UserAuth.CTrack.CreateCollection(DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.CreateCollection(DataConvertV23.UnityToUnity.V20toV23.UserAuth.CTrack.CreateCollection(sourceList)))
        End Function

        ''' <summary>
        ''' Move from collection v20 into v34 
        ''' </summary>
        ''' <param name="sourceList"></param>
        ''' <param name="destList"></param>
        ''' <param name="intStartIndex"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function MoveCollection(ByVal sourceList As DataObject.Device.UserAuth.CTrackInfoCollection, ByRef destList As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CTrackInfoCollection, ByVal intStartIndex As Integer) As Integer
            ' The first two stages use CreateCollection rather than MoveCollection, so
            ' intStartIndex takes effect only when the final stage moves the V30 collection into
            ' destList. The returned Integer is that stage's result. For example, with
            ' intStartIndex 5, the whole source is converted to V30 and then handed to the
            ' V30-to-V34 MoveCollection along with 5.
            Return DataConvertV401.UnityToUnity.V30toV34.UserAuth.CTrack.MoveCollection(DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.CreateCollection(DataConvertV23.UnityToUnity.V20toV23.UserAuth.CTrack.CreateCollection(sourceList)), destList, intStartIndex)
        End Function

        ''' <summary>
        ''' Convert to Single Data
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DataObject.Device.UserAuth.CTrackInfo, ByVal dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CTrackInfo) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CTrackInfo
            ' Unlike the other single-item methods in this class, dest is ByVal. If the final
            ' stage replaces the reference, the caller's variable still holds the old one, so
            ' callers should use the returned object.
            Return DataConvertV401.UnityToUnity.V30toV34.UserAuth.CTrack.ConvertItem(DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.ConvertItem(DataConvertV23.UnityToUnity.V20toV23.UserAuth.CTrack.ConvertItem(source, Nothing), Nothing), dest)
        End Function

        ''' <summary>
        ''' Convert to Single Data
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTrackSetting(ByVal source As DataObject.Device.UserAuth.Parameter.CTrackSetting, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTrackSetting) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTrackSetting
            ' Track settings follow the standard chain: Nothing goes to the V23 and V30 stages,
            ' and dest goes only to the last stage.
            Return DataConvertV401.UnityToUnity.V30toV34.UserAuth.CTrack.ConvertTrackSetting(DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.ConvertTrackSetting(DataConvertV23.UnityToUnity.V20toV23.UserAuth.CTrack.ConvertTrackSetting(source, Nothing), Nothing), dest)
        End Function

        ''' <summary>
        ''' Convert to Single Data
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertTypeCounter(ByVal source As DataObject.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounter) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CTypeCounter
            ' Every stage here calls the CTrack type-counter converters, which are separate from
            ' the CUser converters with the same signature.
            Return DataConvertV401.UnityToUnity.V30toV34.UserAuth.CTrack.ConvertTypeCounter(DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.ConvertTypeCounter(DataConvertV23.UnityToUnity.V20toV23.UserAuth.CTrack.ConvertTypeCounter(source, Nothing), Nothing), dest)
        End Function

        ''' <summary>
        ''' Convert to Single Data SizeCounter
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertSizeCounter(ByVal source As DataObject.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CSizeCounter) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CSizeCounter
            ' Size counters take the same three-stage path through the CTrack converters, and the
            ' value returned is the one the V30-to-V34 stage produces.
            Return DataConvertV401.UnityToUnity.V30toV34.UserAuth.CTrack.ConvertSizeCounter(DataConvertV401.UnityToUnity.V23toV30.UserAuth.CTrack.ConvertSizeCounter(DataConvertV23.UnityToUnity.V20toV23.UserAuth.CTrack.ConvertSizeCounter(source, Nothing), Nothing), dest)
        End Function

    End Class
End Namespace
