' Converts V4.0.1 authentication settings and Active Directory domain info to V2.0 by chaining
' three converters: V4.0.1 to V3.0, V3.0 to V2.3, then V2.3 to V2.0. Each stage's return value
' feeds the next, so the intermediate objects exist only inside these calls.
Namespace V401toV20.UserAuth
    Public Class CAuthSetting
        ''' <summary>
        ''' 認証連携設定⇒V2.0
        ''' </summary>
        ''' <param name="source">v4.0.1</param>
        ''' <param name="dest">v2.0</param>
        ''' <returns>v2.0</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem( _
            ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CAuthSetting, _
            ByRef dest As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CAuthSetting) _
        As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CAuthSetting

            Dim value As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CAuthSetting
            ' The intermediate stages get Nothing as destination, so their results come only from
            ' the return value; the caller's dest reaches the final stage alone.
            value = V401toV30.UserAuth.CAuthSetting.ConvertItem(source, Nothing)

            Dim value23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CAuthSetting
            value23 = V30toV23.UserAuth.CAuthSetting.ConvertItem(value, Nothing)

            Return DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CAuthSetting.ConvertItem(value23, dest)

        End Function
        Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo _
            ) As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

            Dim value23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            ' The list path nests the first two stages in one expression and takes no destination.
            value23 = V30toV23.UserAuth.CAuthSetting.ConvertList(V401toV30.UserAuth.CAuthSetting.ConvertList(source))

            Return DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CAuthSetting.ConvertList(value23)

        End Function
    End Class
End Namespace
