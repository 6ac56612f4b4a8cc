' Lowers V32 user records, user collections, per-user auth settings, and type and size counters to
' the V20 model by routing each through the CUser converters for V32 to V30, V30 to V23, and V23
' to V20. Each method is a thin pipeline that holds no state, maps no fields itself, and gives the
' caller's destination only to the last converter.
Imports DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth
Imports DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter

Namespace V32toV20.UserAuth

    Public Class CUser

        Public Shared Function CreateCollection( _
                    ByVal sourceList As v3.DataObjectV32.Device.UserAuth.CUserInfoCollection) _
                      As v2.DataObject.Device.UserAuth.CUserInfoCollection

            Dim tList As v2.DataObjectV23.Device.UserAuth.CUserInfoCollection
            ' Evaluated inside-out, V32 to V30 first and then V30 to V23; the V23 list is then
            ' handed to V23-to-V20 to produce the returned collection.
            tList = v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth.CUser.CreateCollection(v4.DataConvertV401.UnityToUnity.V32toV30.UserAuth.CUser.CreateCollection(sourceList))
            Return v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.CreateCollection(tList)

        End Function

        ''' <summary>
        ''' The Integer result is taken unchanged from the V23-to-V20 MoveCollection, which receives
        ''' destList and intStartIndex.
        ''' </summary>
        Public Shared Function MoveCollection( _
                    ByVal sourceList As v3.DataObjectV32.Device.UserAuth.CUserInfoCollection, _
                    ByRef destList As v2.DataObject.Device.UserAuth.CUserInfoCollection, _
                    ByVal intStartIndex As Integer) As Integer

            Dim tList As v2.DataObjectV23.Device.UserAuth.CUserInfoCollection
            ' The first two hops convert the full sourceList into new intermediate collections
            ' through CreateCollection; only the last hop moves items into destList.
            tList = v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth.CUser.CreateCollection(v4.DataConvertV401.UnityToUnity.V32toV30.UserAuth.CUser.CreateCollection(sourceList))
            Return v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.MoveCollection(tList, destList, intStartIndex)

        End Function

        ''' <summary>
        ''' Because dest is passed ByVal, any object assigned to it inside the final converter would
        ''' not reach the caller; read the result from the return value.
        ''' </summary>
        Public Shared Function ConvertItem( _
                 ByVal source As v3.DataObjectV32.Device.UserAuth.CUserInfo, _
                  ByVal dest As v2.DataObject.Device.UserAuth.CUserInfo) _
                  As v2.DataObject.Device.UserAuth.CUserInfo

            ' Nothing is passed as the target for both the V30 and V23 hops, so neither hop reuses
            ' an existing user record.
            Dim tuser32 As v2.DataObjectV23.Device.UserAuth.CUserInfo = v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth.CUser.ConvertItem( _
                v4.DataConvertV401.UnityToUnity.V32toV30.UserAuth.CUser.ConvertItem(source, Nothing), Nothing)
            Return v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.ConvertItem( _
              tuser32, dest)

        End Function


        Public Shared Function ConvertAuthUserSetting( _
            ByVal source As v3.DataObjectV32.Device.UserAuth.Parameter.CAuthUserSetting, _
          ByRef dest As v2.DataObject.Device.UserAuth.Parameter.CAuthUserSetting _
          ) As v2.DataObject.Device.UserAuth.Parameter.CAuthUserSetting

            ' copy contents
            Dim dataFrom As v3.DataObjectV32.Device.UserAuth.Parameter.CAuthUserSetting = source
            ' The V30 intermediate starts as Nothing and is replaced by what the first hop
            ' returns; that return value is the only thing the second hop sees.
            Dim dataTo As v3.DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting = Nothing
            dataTo = v4.DataConvertV401.UnityToUnity.V32toV30.UserAuth.CUser.ConvertAuthUserSetting(dataFrom, dataTo)
            Dim dataTo32 As v2.DataObjectV23.Device.UserAuth.Parameter.CAuthUserSetting = Nothing
            dataTo32 = v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth.CUser.ConvertAuthUserSetting(dataTo, dataTo32)
            ' dest, which is ByRef in this method, is handed only to this final step.
            Return v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.ConvertAuthUserSetting(dataTo32, dest)

        End Function


        Public Shared Function ConvertTypeCounter( _
            ByVal source As v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter, _
          ByRef dest As v2.DataObject.Device.UserAuth.Parameter.CTypeCounter _
          ) As v2.DataObject.Device.UserAuth.Parameter.CTypeCounter

            ' copy contents
            Dim dataFrom As v3.DataObjectV32.Device.UserAuth.Parameter.CTypeCounter = source
            Dim dataTo As v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter = Nothing
            ' Takes the same types as CTrack.ConvertTypeCounter, but every hop here goes through
            ' the CUser converters.
            dataTo = v4.DataConvertV401.UnityToUnity.V32toV30.UserAuth.CUser.ConvertTypeCounter(dataFrom, dataTo)
            Dim dataTo32 As v2.DataObjectV23.Device.UserAuth.Parameter.CTypeCounter = Nothing
            dataTo32 = v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth.CUser.ConvertTypeCounter(dataTo, dataTo32)
            Return v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.ConvertTypeCounter(dataTo32, dest)

        End Function

        Public Shared Function ConvertSizeCounter( _
            ByVal source As v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter, _
          ByRef dest As v2.DataObject.Device.UserAuth.Parameter.CSizeCounter _
          ) As v2.DataObject.Device.UserAuth.Parameter.CSizeCounter

            ' copy contents
            Dim dataFrom As v3.DataObjectV32.Device.UserAuth.Parameter.CSizeCounter = source
            Dim dataTo As v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter = Nothing
            ' Size counters follow the same three hops as type counters, again through the CUser
            ' converters.
            dataTo = v4.DataConvertV401.UnityToUnity.V32toV30.UserAuth.CUser.ConvertSizeCounter(dataFrom, dataTo)
            Dim dataTo32 As v2.DataObjectV23.Device.UserAuth.Parameter.CSizeCounter = Nothing
            dataTo32 = v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth.CUser.ConvertSizeCounter(dataTo, dataTo32)
            ' This final V23-to-V20 step is the only one that receives the caller's dest.
            Return v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CUser.ConvertSizeCounter(dataTo32, dest)

        End Function

    End Class

End Namespace
