' Upgrades user-authentication settings from the V20 model to V34 by passing each object through
' the V20-to-V23, V23-to-V30 and V30-to-V34 converters in turn, innermost call first. Intermediate
' results go straight to the next stage, and only the last stage is given the caller's
' destination.
Imports DRADEVIO.bt.psa.v2

Namespace V20toV34.UserAuth
    ''' <summary>
    ''' Shared methods only, with no fields, so calls need no instance and share no state.
    ''' </summary>
    Public Class CAuthSetting

        ''' <summary>
        ''' Function convert single data
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DataObject.Device.UserAuth.CAuthSetting, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CAuthSetting) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CAuthSetting
            ' The V23 and V30 stages receive Nothing as their destination; dest is forwarded only
            ' to the final stage, whose result is returned.
            Return DataConvertV401.UnityToUnity.V30toV34.UserAuth.CAuthSetting.ConvertItem(DataConvertV401.UnityToUnity.V23toV30.UserAuth.CAuthSetting.ConvertItem(DataConvertV23.UnityToUnity.V20toV23.UserAuth.CAuthSetting.ConvertItem(source, Nothing), Nothing), dest)
        End Function

        ''' <summary>
        ''' Function convert collection data to single data
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList(ByVal source As DataObject.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            ' Takes and returns a single Active Directory domain-info object rather than a
            ' collection. It runs that object through the same three stages, with dest forwarded
            ' only to the last one.
            Return DataConvertV401.UnityToUnity.V30toV34.UserAuth.CAuthSetting.ConvertList(DataConvertV401.UnityToUnity.V23toV30.UserAuth.CAuthSetting.ConvertList(DataConvertV23.UnityToUnity.V20toV23.UserAuth.CAuthSetting.ConvertList(source, Nothing), Nothing), dest)
        End Function
    End Class
End Namespace
