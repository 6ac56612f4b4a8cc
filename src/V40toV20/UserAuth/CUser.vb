' Converts user authentication records, user collections and their CAuthUserSetting, CTypeCounter
' and CSizeCounter parameters from the V40 layout down to V20. Each method runs three conversions
' in a set order (V40 to V30, V30 to V23, V23 to V20), feeding each result into the next, and
' keeps no state between calls. The V30 and V23 intermediates are locals, and the caller's dest or
' destList is given only to the final V23-to-V20 call. The two collection methods share their
' first two conversions; the last one either builds a new V20 collection or moves items into the
' caller's collection from a start index.
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter



Namespace V40toV20.UserAuth
    Public Class CUser
        ''' <summary>
        ''' Returns a new V20 user collection made from sourceList. With no destination argument,
        ''' nothing the caller owns is changed. No check for Nothing or an empty list happens here,
        ''' so those inputs behave however the three called converters handle them.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As CUserInfoCollection) As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfoCollection
            '============================================
            'Purpose  :NONE(Class definitions have no thread.)
            '          
            'Parameter:sourceList Namespace DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CUserInfoCollection
            '
            'Return   :Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfoCollection
            '
            'Discript :create CMD_UserAuth_User class
            '============================================

            Dim result As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfoCollection = Nothing
            ' _63toV23 is typed as the V23 user collection and _66 as the V30 one; these types are
            ' what set the order of the three calls.
            Dim _63toV23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfoCollection = Nothing
            Dim _66 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfoCollection = Nothing

            ' This must come first, because its V30 result is the only input type the next
            ' conversion accepts.
            _66 = V40toV30.UserAuth.CUser.CreateCollection(sourceList)

            ' Consumes _66 directly, so a Nothing returned by the previous call would be passed
            ' along unchecked.
            _63toV23 = V30toV23.UserAuth.CUser.CreateCollection(_66)

            ' Produces the V20 collection, which is returned without further change.
            result = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.CreateCollection(_63toV23)

            Return result
        End Function

        ''' <summary>
        ''' Places converted users into destList beginning at intStartIndex and returns the integer
        ''' from the final MoveCollection, rather than returning a new collection. The source is
        ''' first turned into full V30 and V23 collections by CreateCollection. Because destList is
        ''' ByRef, a replacement assigned by the final call through a ByRef parameter reaches the
        ''' caller.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As CUserInfoCollection, _
                                                            ByRef destList As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfoCollection, _
                                                            ByVal intStartIndex As Integer) As Integer
            '============================================
            'Purpose  :NONE(Class definitions have no thread.)
            '          
            'Parameter:sourceList Namespace DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CUserInfoCollection
            '          destList Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfoCollection
            '
            'Return   :intStartIndex   INTEGER
            '
            'Discript :move std::vector<bt::psa::v3::DataObject::Device::UserAuth::CUserInfo> collection
            '============================================
            Dim result As Integer = 0
            Dim _63toV23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfoCollection = Nothing
            Dim _66 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfoCollection = Nothing

            ' Uses CreateCollection, not MoveCollection, at this stage, so no caller collection is
            ' involved until the last conversion.
            _66 = V40toV30.UserAuth.CUser.CreateCollection(sourceList)

            _63toV23 = V30toV23.UserAuth.CUser.CreateCollection(_66)

            ' intStartIndex reaches only this call. This method checks no range on it, so any
            ' limits come from the V23-to-V20 converter.
            result = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.MoveCollection(_63toV23, destList, intStartIndex)

            Return result

        End Function

        ''' <summary>
        ''' Converts one user record. dest is ByVal, so a different object substituted by the last
        ''' conversion does not reach the caller's variable; the returned object is the output to
        ''' use.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CUserInfo, _
                                            ByVal dest As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfo) As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfo
            '============================================
            'Purpose  :NONE(Class definitions have no thread.)
            '          
            'Parameter:source Namespace DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CUserInfo
            '          dest Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfo
            '
            'Return   :Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfo
            '
            'Discript :convert CMD_UserAuth_User 
            '============================================
            Dim result As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfo = Nothing
            Dim _63toV23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CUserInfo = Nothing
            Dim _66 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfo = Nothing

            ' Nothing is the target, so no caller object takes part in the V40-to-V30 conversion.
            _66 = V40toV30.UserAuth.CUser.ConvertItem(source, Nothing)

            ' Nothing again, which keeps the caller's dest out of the middle conversion.
            _63toV23 = V30toV23.UserAuth.CUser.ConvertItem(_66, Nothing)

            ' dest is used for the first time here. Changes to the object it points at are visible
            ' to the caller, but a reassignment is not, because dest is ByVal.
            result = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.ConvertItem(_63toV23, dest)

            Return result
        End Function

        ''' <summary>
        ''' Converts the CAuthUserSetting parameter through the same three conversions. dest is
        ''' ByRef here, unlike in ConvertItem, so if the last call assigns a new object through a
        ''' ByRef parameter, the caller's variable is updated.
        ''' </summary>
        Public Shared Function ConvertAuthUserSetting(ByVal source As CAuthUserSetting, _
                                                        ByRef dest As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CAuthUserSetting) As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CAuthUserSetting
            '============================================
            'Purpose  :NONE(Class definitions have no thread.)
            '          
            'Parameter:source Namespace DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CAuthUserSetting
            '          dest Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CAuthUserSetting
            '
            'Return   :Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CAuthUserSetting
            '
            'Discript :convert CMD_UserAuth_User 
            '============================================
            Dim result As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CAuthUserSetting = Nothing
            Dim _63toV23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CAuthUserSetting = Nothing
            ' _66Dest and _63toV23Dest start as Nothing and are never read after their calls, so
            ' only the returned objects carry data to the next conversion.
            Dim _66Dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting = Nothing
            Dim _66 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting = Nothing
            Dim _63toV23Dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CAuthUserSetting = Nothing

            ' The first conversion yields the V30 object that the next line needs.
            _66 = V40toV30.UserAuth.CUser.ConvertAuthUserSetting(source, _66Dest)

            _63toV23 = V30toV23.UserAuth.CUser.ConvertAuthUserSetting(_66, _63toV23Dest)

            ' The caller's dest is handed over only at this final conversion.
            result = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.ConvertAuthUserSetting(_63toV23, dest)

            Return result
        End Function

        ''' <summary>
        ''' Same pattern for the CTypeCounter parameter. It calls the CUser converters, not the
        ''' CTrack ones, even though the source and dest types match those of
        ''' CTrack.ConvertTypeCounter.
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
            'Discript :convert CMD_UserAuth_User 
            '============================================
            Dim result As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter = Nothing
            Dim _63toV23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter = Nothing
            Dim _66Dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter = Nothing
            Dim _66 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter = Nothing
            Dim _63toV23Dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter = Nothing

            ' Each conversion's output type is the next one's input type, so these calls cannot be
            ' reordered.
            _66 = V40toV30.UserAuth.CUser.ConvertTypeCounter(source, _66Dest)

            _63toV23 = V30toV23.UserAuth.CUser.ConvertTypeCounter(_66, _63toV23Dest)

            ' The returned V20 counter is passed back to the caller unchanged.
            result = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.ConvertTypeCounter(_63toV23, dest)

            Return result
        End Function

        ''' <summary>
        ''' Routes through the CUser converters at every conversion. The CTrack converters take the
        ''' same parameter types, so swapping them in would still compile but would run different
        ''' methods.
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
            'Discript :convert CMD_UserAuth_User 
            '============================================
            Dim result As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter = Nothing
            Dim _63toV23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter = Nothing
            Dim _66Dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter = Nothing
            Dim _66 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter = Nothing
            Dim _63toV23Dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter = Nothing

            ' The V30 result _66 becomes the only input to the following V30-to-V23 call.
            _66 = V40toV30.UserAuth.CUser.ConvertSizeCounter(source, _66Dest)

            _63toV23 = V30toV23.UserAuth.CUser.ConvertSizeCounter(_66, _63toV23Dest)

            ' The caller's dest enters the chain only here.
            result = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.ConvertSizeCounter(_63toV23, dest)

            Return result
        End Function
    End Class
End Namespace
