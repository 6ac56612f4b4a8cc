' Converts version 3.4 device and user-authentication data objects down to the version 2.0 types.
' Device-level conversion goes to a single direct converter. Each user-authentication method
' instead walks a three-stage chain: V34toV30, then V30toV23, then V23toV20. The innermost call
' runs first, and each stage's return value becomes the next stage's source. The V30 and V23
' objects exist only inside one call, so the caller deals only with the V34 source and the V20
' result.
Imports DataObjectV20 = DRADEVIO.bt.psa.v2.DataObject
Imports DataObjectV23 = DRADEVIO.bt.psa.v2.DataObjectV23
Imports DataObjectV30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports DataConvertV23 = DRADEVIO.bt.psa.v2.DataConvertV23
Imports V401 = DRADEVIO.bt.psa.v4.DataConvertV401

Namespace V34toV20
    ''' <summary>
    ''' Entry point that keeps the caller in this namespace while the conversion itself is done by
    ''' the DataConvertV34 converter of the same name.
    ''' </summary>
    Public Class CConvertDevice
        Public Shared Function DeviceToV20(ByVal _Device As DataObjectV34.CDevice) As DataObjectV20.CDevice
            ' Fully qualified with DataConvertV34 so the call reaches that converter instead of
            ' recursing into this class's own DeviceToV20.
            Return DataConvertV34.UnityToUnity.V34toV20.CConvertDevice.DeviceToV20(_Device)
        End Function
        ''' <summary>
        ''' Same delegation as DeviceToV20, applied to the device data part only.
        ''' </summary>
        Public Shared Function DataDataToV20(ByVal source As DataObjectV34.Device.CDeviceData) As DataObjectV20.Device.CDeviceData
            Return DataConvertV34.UnityToUnity.V34toV20.CConvertDevice.DataDataToV20(source)
        End Function
    End Class
End Namespace

Namespace V34toV20.UserAuth
    ''' <summary>
    ''' Authentication settings are converted by nesting three converters, so data flows V34 to V30
    ''' to V23 to V20.
    ''' </summary>
    Public Class CAuthSetting

        Public Shared Function ConvertItem(ByVal source As DataObjectV34.Device.UserAuth.CAuthSetting, _
                                ByRef dest As DataObjectV20.Device.UserAuth.CAuthSetting) As DataObjectV20.Device.UserAuth.CAuthSetting
            ' Both locals start as Nothing and are handed to the V34toV30 and V30toV23 stages as
            ' their destinations. The values those stages return, not these locals, carry the data
            ' on to the next stage.
            Dim dest_v30 As DataObjectV30.Device.UserAuth.CAuthSetting = Nothing
            Dim dest_v23 As DataObjectV23.Device.UserAuth.CAuthSetting = Nothing
            ' Only the final V23toV20 stage receives the caller's dest, so whatever that stage
            ' does with the argument is what the caller sees. Its result is returned unchanged.
            Return DataConvertV23.UnityToUnity.V23toV20.UserAuth.CAuthSetting.ConvertItem(V401.UnityToUnity.V30toV23.UserAuth.CAuthSetting.ConvertItem(V401.UnityToUnity.V34toV30.UserAuth.CAuthSetting.ConvertItem(source, dest_v30), dest_v23), dest)
        End Function

        ''' <summary>
        ''' No destination object is involved at any hop; each hop's return value feeds the next,
        ''' and the last one is returned.
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As DataObjectV34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DataObjectV20.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            Return DataConvertV23.UnityToUnity.V23toV20.UserAuth.CAuthSetting.ConvertList(V401.UnityToUnity.V30toV23.UserAuth.CAuthSetting.ConvertList(V401.UnityToUnity.V34toV30.UserAuth.CAuthSetting.ConvertList(source)))
        End Function
    End Class

    Public Class CTrack

        ''' <summary>
        ''' Calls CreateCollection at every hop and passes each resulting collection to the next
        ''' hop.
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As DataObjectV34.Device.UserAuth.CTrackInfoCollection) As DataObjectV20.Device.UserAuth.CTrackInfoCollection
            Return DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.CreateCollection(V401.UnityToUnity.V30toV23.UserAuth.CTrack.CreateCollection(V401.UnityToUnity.V34toV30.UserAuth.CTrack.CreateCollection(sourceList)))
        End Function

        ''' <summary>
        ''' The first two hops only call CreateCollection, and only the V23toV20 MoveCollection
        ''' touches destList. For example, a start index of 5 goes straight to that final stage; the
        ''' V34 and V30 stages never see it. The Integer it returns is passed back as is.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As DataObjectV34.Device.UserAuth.CTrackInfoCollection, _
                                              ByRef destList As DataObjectV20.Device.UserAuth.CTrackInfoCollection, _
                                              ByVal intStartIndex As Integer) As Integer
            Return DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.MoveCollection(V401.UnityToUnity.V30toV23.UserAuth.CTrack.CreateCollection(V401.UnityToUnity.V34toV30.UserAuth.CTrack.CreateCollection(sourceList)), destList, intStartIndex)
        End Function

        ''' <summary>
        ''' dest is ByVal, so if the final stage replaces its destination, the caller's variable is
        ''' not updated; callers must use the returned object. The V30 and V23 hops receive a
        ''' literal Nothing as their destination.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DataObjectV34.Device.UserAuth.CTrackInfo, _
                                           ByVal dest As DataObjectV20.Device.UserAuth.CTrackInfo) As DataObjectV20.Device.UserAuth.CTrackInfo
            Return DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.ConvertItem(V401.UnityToUnity.V30toV23.UserAuth.CTrack.ConvertItem(V401.UnityToUnity.V34toV30.UserAuth.CTrack.ConvertItem(source, Nothing), Nothing), dest)
        End Function


        ''' <summary>
        ''' Follows the same pattern as CAuthSetting.ConvertItem: the two locals seed the
        ''' intermediate stages, and only the V20 stage gets dest.
        ''' </summary>
        Public Shared Function ConvertTrackSetting(ByVal source As DataObjectV34.Device.UserAuth.Parameter.CTrackSetting, _
                                ByRef dest As DataObjectV20.Device.UserAuth.Parameter.CTrackSetting) As DataObjectV20.Device.UserAuth.Parameter.CTrackSetting
            Dim dest_v30 As DataObjectV30.Device.UserAuth.Parameter.CTrackSetting = Nothing
            Dim dest_v23 As DataObjectV23.Device.UserAuth.Parameter.CTrackSetting = Nothing
            Return DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.ConvertTrackSetting(V401.UnityToUnity.V30toV23.UserAuth.CTrack.ConvertTrackSetting(V401.UnityToUnity.V34toV30.UserAuth.CTrack.ConvertTrackSetting(source, dest_v30), dest_v23), dest)
        End Function

        ''' <summary>
        ''' Counter conversions here go through the CTrack converters at every hop. The same-named
        ''' methods in CUser use the CUser converters, so the two are not interchangeable even
        ''' though their parameter types match.
        ''' </summary>
        Public Shared Function ConvertTypeCounter(ByVal source As DataObjectV34.Device.UserAuth.Parameter.CTypeCounter, _
                   ByRef dest As DataObjectV20.Device.UserAuth.Parameter.CTypeCounter) As DataObjectV20.Device.UserAuth.Parameter.CTypeCounter
            Dim dest_v30 As DataObjectV30.Device.UserAuth.Parameter.CTypeCounter = Nothing
            Dim dest_v23 As DataObjectV23.Device.UserAuth.Parameter.CTypeCounter = Nothing
            Return DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.ConvertTypeCounter(V401.UnityToUnity.V30toV23.UserAuth.CTrack.ConvertTypeCounter(V401.UnityToUnity.V34toV30.UserAuth.CTrack.ConvertTypeCounter(source, dest_v30), dest_v23), dest)
        End Function
        ''' <summary>
        ''' Uses the same chain as ConvertTypeCounter, routed through the CTrack size-counter
        ''' converters.
        ''' </summary>
        Public Shared Function ConvertSizeCounter(ByVal source As DataObjectV34.Device.UserAuth.Parameter.CSizeCounter, _
           ByRef dest As DataObjectV20.Device.UserAuth.Parameter.CSizeCounter) As DataObjectV20.Device.UserAuth.Parameter.CSizeCounter
            Dim dest_v30 As DataObjectV30.Device.UserAuth.Parameter.CSizeCounter = Nothing
            Dim dest_v23 As DataObjectV23.Device.UserAuth.Parameter.CSizeCounter = Nothing
            Return DataConvertV23.UnityToUnity.V23toV20.UserAuth.CTrack.ConvertSizeCounter(V401.UnityToUnity.V30toV23.UserAuth.CTrack.ConvertSizeCounter(V401.UnityToUnity.V34toV30.UserAuth.CTrack.ConvertSizeCounter(source, dest_v30), dest_v23), dest)
        End Function

    End Class

    ''' <summary>
    ''' User records follow the same chains as CTrack, with each hop calling its CUser converter.
    ''' </summary>
    Public Class CUser
        Public Shared Function CreateCollection(ByVal sourceList As DataObjectV34.Device.UserAuth.CUserInfoCollection) As DataObjectV20.Device.UserAuth.CUserInfoCollection
            Return DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.CreateCollection(V401.UnityToUnity.V30toV23.UserAuth.CUser.CreateCollection(V401.UnityToUnity.V34toV30.UserAuth.CUser.CreateCollection(sourceList)))
        End Function

        ''' <summary>
        ''' As in the track version, the intermediate hops only create collections. The final
        ''' MoveCollection writes into destList from intStartIndex and supplies the returned
        ''' Integer.
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As DataObjectV34.Device.UserAuth.CUserInfoCollection, _
                                              ByRef destList As DataObjectV20.Device.UserAuth.CUserInfoCollection, _
                                              ByVal intStartIndex As Integer) As Integer
            Return DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.MoveCollection(V401.UnityToUnity.V30toV23.UserAuth.CUser.CreateCollection(V401.UnityToUnity.V34toV30.UserAuth.CUser.CreateCollection(sourceList)), destList, intStartIndex)
        End Function

        ''' <summary>
        ''' As in CTrack.ConvertItem, dest is ByVal, so a replacement made by the final stage
        ''' reaches the caller only through the return value.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DataObjectV34.Device.UserAuth.CUserInfo, _
                                           ByVal dest As DataObjectV20.Device.UserAuth.CUserInfo) As DataObjectV20.Device.UserAuth.CUserInfo
            Return DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.ConvertItem(V401.UnityToUnity.V30toV23.UserAuth.CUser.ConvertItem(V401.UnityToUnity.V34toV30.UserAuth.CUser.ConvertItem(source, Nothing), Nothing), dest)
        End Function

        ''' <summary>
        ''' Intermediate destinations start as Nothing, and the caller's dest reaches only the
        ''' V23toV20 stage.
        ''' </summary>
        Public Shared Function ConvertAuthUserSetting(ByVal source As DataObjectV34.Device.UserAuth.Parameter.CAuthUserSetting, _
                        ByRef dest As DataObjectV20.Device.UserAuth.Parameter.CAuthUserSetting) As DataObjectV20.Device.UserAuth.Parameter.CAuthUserSetting
            Dim dest_v30 As DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting = Nothing
            Dim dest_v23 As DataObjectV23.Device.UserAuth.Parameter.CAuthUserSetting = Nothing
            Return DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.ConvertAuthUserSetting(V401.UnityToUnity.V30toV23.UserAuth.CUser.ConvertAuthUserSetting(V401.UnityToUnity.V34toV30.UserAuth.CUser.ConvertAuthUserSetting(source, dest_v30), dest_v23), dest)
        End Function

        ''' <summary>
        ''' Routes through the CUser counter converters, not the CTrack ones used by
        ''' CTrack.ConvertTypeCounter.
        ''' </summary>
        Public Shared Function ConvertTypeCounter(ByVal source As DataObjectV34.Device.UserAuth.Parameter.CTypeCounter, _
                        ByRef dest As DataObjectV20.Device.UserAuth.Parameter.CTypeCounter) As DataObjectV20.Device.UserAuth.Parameter.CTypeCounter
            Dim dest_v30 As DataObjectV30.Device.UserAuth.Parameter.CTypeCounter = Nothing
            Dim dest_v23 As DataObjectV23.Device.UserAuth.Parameter.CTypeCounter = Nothing
            Return DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.ConvertTypeCounter(V401.UnityToUnity.V30toV23.UserAuth.CUser.ConvertTypeCounter(V401.UnityToUnity.V34toV30.UserAuth.CUser.ConvertTypeCounter(source, dest_v30), dest_v23), dest)
        End Function
        ''' <summary>
        ''' Uses the CUser size-counter converters at each hop; otherwise it matches
        ''' ConvertTypeCounter above.
        ''' </summary>
        Public Shared Function ConvertSizeCounter(ByVal source As DataObjectV34.Device.UserAuth.Parameter.CSizeCounter, _
                        ByRef dest As DataObjectV20.Device.UserAuth.Parameter.CSizeCounter) As DataObjectV20.Device.UserAuth.Parameter.CSizeCounter
            Dim dest_v30 As DataObjectV30.Device.UserAuth.Parameter.CSizeCounter = Nothing
            Dim dest_v23 As DataObjectV23.Device.UserAuth.Parameter.CSizeCounter = Nothing
            Return DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.ConvertSizeCounter(V401.UnityToUnity.V30toV23.UserAuth.CUser.ConvertSizeCounter(V401.UnityToUnity.V34toV30.UserAuth.CUser.ConvertSizeCounter(source, dest_v30), dest_v23), dest)
        End Function
    End Class
End Namespace
