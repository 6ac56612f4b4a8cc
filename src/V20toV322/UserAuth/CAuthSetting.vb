' Converts user-authentication settings and Active Directory domain info from v2.0 to v3.22. Each
' value is passed through the v2.0 to v2.3, v2.3 to v4.0 and v4.0 to v3.22 converters in turn.
Imports V20 = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth
Imports V40 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV40.UserAuth
Imports V322 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV322.UserAuth
Imports Data322 = DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth
Imports Data20 = DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth

Namespace V20toV322.UserAuth
    Public Class CAuthSetting
        ''' <summary>
        '''  CAuthSetting クラスを変換する
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As Data20.CAuthSetting, ByRef dest As Data322.CAuthSetting) As Data322.CAuthSetting
            Dim Result As Data322.CAuthSetting

            Dim Result_V40 As DataObjectV40.Device.UserAuth.CAuthSetting

            ' The first two stages get Nothing as their destination, so only the final stage is
            ' given the caller's dest.
            Result_V40 = V40.CAuthSetting.ConvertItem(V20.CAuthSetting.ConvertItem(source, Nothing), Nothing)

            Result = V322.CAuthSetting.ConvertItem(Result_V40, dest)

            Return Result
        End Function
        ''' <summary>
        '''  CActiveDirectoryDomainInfo クラスを変換する
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As Data20.Parameter.CActiveDirectoryDomainInfo, _
                                           ByRef dest As Data322.Parameter.CActiveDirectoryDomainInfo) As Data322.Parameter.CActiveDirectoryDomainInfo
            Dim Result As Data322.Parameter.CActiveDirectoryDomainInfo

            Dim Result_V40 As DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

            ' Unlike the list converters in the Admin classes, this one takes a destination. It is
            ' still passed only to the last stage, with Nothing for the first two.
            Result_V40 = V40.CAuthSetting.ConvertList(V20.CAuthSetting.ConvertList(source, Nothing), Nothing)

            Result = V322.CAuthSetting.ConvertList(Result_V40, dest)

            Return Result

        End Function
    End Class
End Namespace
