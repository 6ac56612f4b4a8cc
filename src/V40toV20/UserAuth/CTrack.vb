' Converts track data objects from the V40 layout to the V20 layout by chaining three one-version
' conversions: V40 to V30, V30 to V23, then V23 to V20. Each call's output type is the next call's
' input type, so the three calls must run in this order. No method keeps state between calls.
' Intermediate objects are locals, and where a caller destination exists it is handed only to the
' last conversion. CreateCollection and MoveCollection share the same first two conversions; only
' the last one differs, either building a new V20 collection or moving items into the caller's
' collection.
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter

Namespace V40toV20.UserAuth
    Public Class CTrack
        ''' <summary>
        ''' Returns a new V20 track collection built from sourceList. There is no destination
        ''' argument, so nothing the caller owns is changed. No check for Nothing or an empty list
        ''' is made here, so those inputs behave however the three called converters handle them.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As CTrackInfoCollection) As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfoCollection
            '============================================
            'Purpose  :NONE(Class definitions have no thread.)
            '          
            'Parameter:sourceList Namespace DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfoCollection
            '
            'Return   :Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfoCollection
            '
            'Discript :create CMD_UserAuth_Track class
            '============================================
            Dim result As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfoCollection = Nothing
            ' _63toV23 is typed as the V23 collection and _66 as the V30 collection; both are
            ' discarded when the method returns.
            Dim _63toV23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfoCollection = Nothing
            Dim _66 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfoCollection = Nothing

            ' First conversion, V40 to V30. It has to run first because the V30-to-V23 converter
            ' accepts only the V30 type.
            _66 = V40toV30.UserAuth.CTrack.CreateCollection(sourceList)

            ' Second conversion, V30 to V23. It takes _66 exactly as returned, so a Nothing from
            ' the first conversion would be passed on here without any check.
            _63toV23 = V30toV23.UserAuth.CTrack.CreateCollection(_66)

            ' Only this last call produces the V20 type that the signature promises.
            result = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.CreateCollection(_63toV23)

            Return result
        End Function

        ''' <summary>
        ''' Instead of returning a collection, this places converted items into destList starting at
        ''' intStartIndex and returns the integer produced by the final MoveCollection. The first
        ''' two conversions build complete new V30 and V23 collections, so the whole source exists
        ''' in two intermediate forms before anything reaches destList. Because destList is ByRef, a
        ''' collection that the final call assigns through a ByRef parameter reaches the caller's
        ''' variable.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As CTrackInfoCollection, _
                                                          ByRef destList As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfoCollection, _
                                                          ByVal intStartIndex As Integer) As Integer
            '============================================
            'Purpose  :NONE(Class definitions have no thread.)
            '          
            'Parameter:sourceList Namespace DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfoCollection
            '          destList Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfoCollection
            '
            'Return   :intStartIndex   INTEGER
            '
            'Discript :create std::vector<DataObject_CMD_UserAuth_Track> collection 
            '============================================
            Dim result As Integer = 0
            ' These are the same two intermediates as in CreateCollection, and they live only for
            ' this call.
            Dim _63toV23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfoCollection = Nothing
            Dim _66 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfoCollection = Nothing

            ' The first conversion is the same as in CreateCollection; moving happens only at the
            ' V20 stage.
            _66 = V40toV30.UserAuth.CTrack.CreateCollection(sourceList)

            _63toV23 = V30toV23.UserAuth.CTrack.CreateCollection(_66)

            ' intStartIndex reaches only this call. This method checks no range on it, so any
            ' bounds rules belong to the V23-to-V20 MoveCollection.
            result = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.MoveCollection(_63toV23, destList, intStartIndex)

            Return result
        End Function

        ''' <summary>
        ''' Converts one track record. dest is ByVal, so if the last conversion substitutes a
        ''' different object, the caller's variable keeps its old reference. The returned object is
        ''' the dependable output.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As CTrackInfo, _
                                            ByVal dest As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfo) As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfo
            '============================================
            'Purpose  :NONE(Class definitions have no thread.)
            '          
            'Parameter:source Namespace DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfo
            '          dest Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfo
            '
            'Return   :Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfo
            '
            'Discript :convert CMD_UserAuth_Track 
            '============================================
            Dim result As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CTrackInfo = Nothing
            Dim _63toV23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CTrackInfo = Nothing
            Dim _66 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CTrackInfo = Nothing

            ' Passing Nothing as the V30 target means no caller object takes part in this
            ' conversion.
            _66 = V40toV30.UserAuth.CTrack.ConvertItem(source, Nothing)

            ' Nothing is passed again, so the caller's dest is untouched until the last
            ' conversion.
            _63toV23 = V30toV23.UserAuth.CTrack.ConvertItem(_66, Nothing)

            ' dest is first used here. As a ByVal copy of the caller's reference, it lets changes
            ' to the object it points at show to the caller, but not a reassignment.
            result = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.ConvertItem(_63toV23, dest)

            Return result
        End Function

        ''' <summary>
        ''' Converts one CTrackSetting parameter through the same three conversions. Unlike
        ''' ConvertItem, dest is ByRef here, so a new object that the last call assigns through a
        ''' ByRef parameter replaces the caller's reference.
        ''' </summary>
        Public Shared Function ConvertTrackSetting(ByVal source As CTrackSetting, _
                                                    ByRef dest As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTrackSetting) As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTrackSetting
            '============================================
            'Purpose  :NONE(Class definitions have no thread.)
            '          
            'Parameter:source Namespace DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTrackSetting
            '          dest Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTrackSetting
            '
            'Return   :Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTrackSetting
            '
            'Discript :convert CMD_UserAuth_Track 
            '============================================
            Dim result As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTrackSetting = Nothing
            Dim _63toV23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTrackSetting = Nothing
            ' _66Dest and _63toV23Dest start as Nothing and are never read after their calls. Only
            ' the returned values carry data forward, so any object a middle conversion assigns to
            ' them is dropped.
            Dim _66Dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTrackSetting = Nothing
            Dim _66 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTrackSetting = Nothing
            Dim _63toV23Dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTrackSetting = Nothing

            ' The result comes back through the return value, and that value is what the next
            ' conversion reads.
            _66 = V40toV30.UserAuth.CTrack.ConvertTrackSetting(source, _66Dest)

            _63toV23 = V30toV23.UserAuth.CTrack.ConvertTrackSetting(_66, _63toV23Dest)

            ' dest goes straight to the final conversion, so a caller passing Nothing gets
            ' whatever the V23-to-V20 converter does with a Nothing target.
            result = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.ConvertTrackSetting(_63toV23, dest)

            Return result
        End Function


        ''' <summary>
        ''' Uses the same three-conversion shape as ConvertTrackSetting, here for the CTypeCounter
        ''' parameter. dest is again ByRef, with the same effect.
        ''' </summary>
        Public Shared Function ConvertTypeCounter(ByVal source As CTypeCounter, _
                                                    ByRef dest As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter) As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter
            '============================================
            'Purpose  :NONE(Class definitions have no thread.)
            '          
            'Parameter:source Namespace DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounter
            '          dest Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter
            '
            'Return   :Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter
            '
            'Discript :convert CMD_UserAuth_Track 
            '============================================
            Dim result As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter = Nothing
            Dim _63toV23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter = Nothing
            Dim _66Dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter = Nothing
            Dim _66 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter = Nothing
            Dim _63toV23Dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter = Nothing

            ' Order matters here: V30toV23's ConvertTypeCounter needs the V30 object that this
            ' call returns.
            _66 = V40toV30.UserAuth.CTrack.ConvertTypeCounter(source, _66Dest)

            _63toV23 = V30toV23.UserAuth.CTrack.ConvertTypeCounter(_66, _63toV23Dest)

            ' Only the caller's dest is given to this final conversion; the earlier targets were
            ' locals.
            result = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.ConvertTypeCounter(_63toV23, dest)

            Return result
        End Function

        ''' <summary>
        ''' Same pattern for the CSizeCounter parameter. Each result feeds the next call, and the
        ''' caller's dest appears only at the end.
        ''' </summary>
        Public Shared Function ConvertSizeCounter(ByVal source As CSizeCounter, _
                                                    ByRef dest As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter) As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter
            '============================================
            'Purpose  :NONE(Class definitions have no thread.)
            '          
            'Parameter:source Namespace DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounter
            '          dest Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter
            '
            'Return   :Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter
            '
            'Discript :convert CMD_UserAuth_Track 
            '============================================
            Dim result As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter = Nothing
            Dim _63toV23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter = Nothing
            Dim _66Dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter = Nothing
            Dim _66 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter = Nothing
            Dim _63toV23Dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter = Nothing

            ' The V40-to-V30 call must precede the V30-to-V23 call because its returned _66 is the
            ' next call's input.
            _66 = V40toV30.UserAuth.CTrack.ConvertSizeCounter(source, _66Dest)

            _63toV23 = V30toV23.UserAuth.CTrack.ConvertSizeCounter(_66, _63toV23Dest)

            ' The returned V20 object is passed back unchanged to the caller.
            result = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.ConvertSizeCounter(_63toV23, dest)

            Return result
        End Function
    End Class
End Namespace
