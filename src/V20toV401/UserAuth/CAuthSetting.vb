' Converts v2 user-authentication settings and Active Directory domain information to v4.0.1 by
' chaining the V20toV23, V23toV30 and V30toV401 CAuthSetting converters.
Option Strict On
Option Explicit On
Option Compare Binary
Imports DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity
Imports DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth
Imports DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter

Namespace V20toV401.UserAuth
    Public Class CAuthSetting
        Public Shared Function ConvertItem(ByVal source As v2.DataObject.Device.UserAuth.CAuthSetting, _
                                                ByRef dest As v4.DataObjectV401.Device.UserAuth.CAuthSetting) _
                                                    As v4.DataObjectV401.Device.UserAuth.CAuthSetting
            ' The intermediate steps get Nothing as their destination, and the caller's dest,
            ' passed by reference, reaches only the v3.0-to-v4.0.1 step.
            Return V30toV401.UserAuth.CAuthSetting.ConvertItem(V23toV30.UserAuth.CAuthSetting.ConvertItem(V20toV23.UserAuth.CAuthSetting.ConvertItem(source, Nothing), Nothing), dest)
        End Function
        Public Shared Function ConvertList(ByVal source As v2.DataObject.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo, _
                                                ByRef dest As v4.DataObjectV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) _
                                                    As v4.DataObjectV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            ' Domain information is converted one object at a time in the same way as ConvertItem:
            ' Nothing is the destination for the intermediate steps, and the caller's dest is used
            ' for the last one.
            Return V30toV401.UserAuth.CAuthSetting.ConvertList(V23toV30.UserAuth.CAuthSetting.ConvertList(V20toV23.UserAuth.CAuthSetting.ConvertList(source, Nothing), Nothing), dest)
        End Function

    End Class
End Namespace
