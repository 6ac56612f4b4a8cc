' Converts user authentication settings and Active Directory domain info from v2 to V30. Each goes
' through the V20toV23 converter and then the V23toV30 converter.
Namespace V20toV30.UserAuth
    Public Class CAuthSetting

        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CAuthSetting, _
                                           ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CAuthSetting _
                                           ) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CAuthSetting

            ' The V23 result of the first stage, built with Nothing as dest, becomes the source of
            ' the second stage, which also receives the caller's dest.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CAuthSetting.ConvertItem( _
                                        DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CAuthSetting.ConvertItem(source, Nothing), dest)


        End Function


        ''' <summary>
        ''' Active Directoryドメイン情報
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo, _
                                           ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo _
                                           ) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            ' Although named ConvertList, this takes and returns a single
            ' CActiveDirectoryDomainInfo. It follows the same two-stage chain as ConvertItem, with
            ' dest reaching only the second stage.
            Return DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CAuthSetting.ConvertList( _
                        DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CAuthSetting.ConvertList(source, Nothing), dest)
        End Function

    End Class

End Namespace
