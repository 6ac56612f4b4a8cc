' Converts user-authentication data from the v2.0 object model to v3.0 by chaining two existing
' converters rather than mapping fields directly. Every method passes its input to the V20-to-V23
' converter and takes the v2.3 object that comes back. It then feeds that object to the matching
' V23-to-V30 converter and returns that result unchanged. The first stage receives Nothing as its
' destination or none at all, so only the caller's destination object reaches the second stage. No
' state is kept between calls, so the methods can be used in any order.
Imports V20 = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth
Imports V30 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth
Imports Data20 = DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth
Imports Data23 = DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth
Imports Data30 = DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth

Namespace V20toV30.UserAuth
    Public Class CUser
        ''' <summary>
        '''  CUserInfo クラスコレクションを生成する
        ''' </summary>
        Public Shared Function CreateCollection(ByVal sourceList As Data20.CUserInfoCollection) As Data30.CUserInfoCollection
            Dim Result As Data30.CUserInfoCollection
            Dim Result_V23_Temp As Data23.CUserInfoCollection

            ' The whole list is converted to an intermediate v2.3 collection first, and the v3.0
            ' collection returned is built from that intermediate.
            Result_V23_Temp = V20.CUser.CreateCollection(sourceList)
            Result = V30.CUser.CreateCollection(Result_V23_Temp)

            Return Result
        End Function
        ''' <summary>
        '''  コレクションにコレクションを追加する
        ''' </summary>
        Public Shared Function MoveCollection(ByVal sourceList As Data20.CUserInfoCollection, _
                                              ByRef destList As Data30.CUserInfoCollection, _
                                              ByVal intStartIndex As Integer) As Integer
            Dim sourceList_V23_Temp As Data23.CUserInfoCollection
            Dim Result As Integer

            ' The source is fully converted to a new v2.3 collection before it is moved into
            ' destList from intStartIndex. The Integer returned is whatever the V23-to-V30 stage
            ' reports, and destList is passed on ByRef from the caller.
            sourceList_V23_Temp = V20.CUser.CreateCollection(sourceList)
            Result = V30.CUser.MoveCollection(sourceList_V23_Temp, destList, intStartIndex)

            Return Result
        End Function
        ''' <summary>
        ''' 個別の CUserInfo クラスアイテムを変換する
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As Data20.CUserInfo, ByVal dest As Data30.CUserInfo) As Data30.CUserInfo
            Dim Result As Data30.CUserInfo
            Dim Result_V23_Temp As Data23.CUserInfo

            ' dest is not used in the first stage and is handed only to the second. Because dest
            ' is ByVal here, a caller sees a replaced object only through the return value.
            Result_V23_Temp = V20.CUser.ConvertItem(source, Nothing)

            Result = V30.CUser.ConvertItem(Result_V23_Temp, dest)

            Return Result
        End Function
        ''' <summary>
        ''' Converts authentication user settings through the same two stages: v2.0 to a local v2.3
        ''' object, then to v3.0 with the caller's dest.
        ''' </summary>
        Public Shared Function ConvertAuthUserSetting(ByVal source As Data20.Parameter.CAuthUserSetting, ByRef dest As Data30.Parameter.CAuthUserSetting) As Data30.Parameter.CAuthUserSetting

            Dim Result As Data30.Parameter.CAuthUserSetting
            Dim Result_V23_Temp As Data23.Parameter.CAuthUserSetting

            Result_V23_Temp = V20.CUser.ConvertAuthUserSetting(source, Nothing)

            Result = V30.CUser.ConvertAuthUserSetting(Result_V23_Temp, dest)

            Return Result
        End Function
        ''' <summary>
        ''' Converts a type counter through a v2.3 intermediate; dest is taken ByRef and handed
        ''' straight to the second stage.
        ''' </summary>
        Public Shared Function ConvertTypeCounter(ByVal source As Data20.Parameter.CTypeCounter, ByRef dest As Data30.Parameter.CTypeCounter) As Data30.Parameter.CTypeCounter
            Dim Result As Data30.Parameter.CTypeCounter
            Dim Result_V23_Temp As Data23.Parameter.CTypeCounter

            Result_V23_Temp = V20.CUser.ConvertTypeCounter(source, Nothing)


            Result = V30.CUser.ConvertTypeCounter(Result_V23_Temp, dest)

            Return Result
        End Function
        ''' <summary>
        ''' Converts a size counter in the same two steps as the type counter, with the v2.3 object
        ''' held only in a local variable.
        ''' </summary>
        Public Shared Function ConvertSizeCounter(ByVal source As Data20.Parameter.CSizeCounter, ByRef dest As Data30.Parameter.CSizeCounter) As Data30.Parameter.CSizeCounter
            Dim Result As Data30.Parameter.CSizeCounter
            Dim Result_V23_Temp As Data23.Parameter.CSizeCounter

            Result_V23_Temp = V20.CUser.ConvertSizeCounter(source, Nothing)


            Result = V30.CUser.ConvertSizeCounter(Result_V23_Temp, dest)

            Return Result
        End Function


    End Class
End Namespace
