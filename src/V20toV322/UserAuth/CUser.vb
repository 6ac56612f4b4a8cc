' Converts V2.0 user authentication CUserInfo data to the V3.2.2 types in the v4 namespace. This
' covers single users, the user collection, and the auth user setting, type counter and size
' counter parameters. Every method chains V2.0 to V2.3, V2.3 to V4.0, then V4.0 to V3.2.2,
' innermost first, each stage feeding the next. The class keeps no state and rethrows every
' exception as caught.
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth
Namespace V20toV322.UserAuth

    Public Class CUser

        Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfoCollection) As CUserInfoCollection
            Try
                ' The collection goes through all three stages, and the V3.2.2 collection built by
                ' the last stage is returned.
                Return V40toV322.UserAuth.CUser.CreateCollection(V23toV40.UserAuth.CUser.CreateCollection(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CUser.CreateCollection(sourceList)))
            Catch ex As Exception
                Throw
            End Try
        End Function

        Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfoCollection, ByRef destList As CUserInfoCollection, ByVal intStartIndex As Integer) As Integer
            Try
                ' Only creation runs in the first two stages. The V4.0-to-V3.2.2 stage copies into
                ' destList from intStartIndex and supplies the returned Integer.
                Return V40toV322.UserAuth.CUser.MoveCollection(V23toV40.UserAuth.CUser.CreateCollection(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CUser.CreateCollection(sourceList)), destList, intStartIndex)
            Catch ex As Exception
                Throw
            End Try
        End Function

        ''' <summary>
        ''' Because dest is ByVal, a replacement object made by the final stage appears only in the
        ''' returned CUserInfo. Callers should use the return value rather than their dest variable.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfo, ByVal dest As CUserInfo) As CUserInfo
            Try
                Return V40toV322.UserAuth.CUser.ConvertItem(V23toV40.UserAuth.CUser.ConvertItem(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CUser.ConvertItem(source, Nothing), Nothing), dest)
            Catch ex As Exception
                Throw
            End Try
        End Function

        Public Shared Function ConvertAuthUserSetting(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CAuthUserSetting, ByRef dest As Parameter.CAuthUserSetting) As Parameter.CAuthUserSetting
            Try
                ' Nothing is passed as destination to the V2.3 and V4.0 stages, and the caller's
                ' dest goes only to the final stage, whose result is returned.
                Return V40toV322.UserAuth.CUser.ConvertAuthUserSetting(V23toV40.UserAuth.CUser.ConvertAuthUserSetting(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CUser.ConvertAuthUserSetting(source, Nothing), Nothing), dest)
            Catch ex As Exception
                Throw
            End Try
        End Function

        Public Shared Function ConvertTypeCounter(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As Parameter.CTypeCounter) As Parameter.CTypeCounter
            Try
                Return V40toV322.UserAuth.CUser.ConvertTypeCounter(V23toV40.UserAuth.CUser.ConvertTypeCounter(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CUser.ConvertTypeCounter(source, Nothing), Nothing), dest)
            Catch ex As Exception
                Throw
            End Try
        End Function

        Public Shared Function ConvertSizeCounter(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As Parameter.CSizeCounter) As Parameter.CSizeCounter
            Try
                ' Size counters take the same path, and the final stage's object is the result.
                Return V40toV322.UserAuth.CUser.ConvertSizeCounter(V23toV40.UserAuth.CUser.ConvertSizeCounter(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CUser.ConvertSizeCounter(source, Nothing), Nothing), dest)
            Catch ex As Exception
                Throw
            End Try
        End Function

    End Class

End Namespace
