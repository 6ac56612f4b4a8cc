' Converts v2 IP-filtering settings to v4.0.1 by chaining the V20toV23, V23toV30 and V30toV401
' CIPFiltering converters, and maps no field here.
Option Strict On
Option Explicit On
Option Compare Binary
Imports DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity
Imports DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Network

Namespace V20toV401.Admin
    Public Class CIPFiltering
        Public Shared Function ConvertItem(ByVal source As v2.DataObject.Device.AdminSetting.Network.CIPFiltering, _
                                           ByRef dest As v4.DataObjectV401.Device.AdminSetting.Network.CIPFiltering) _
                                     As v4.DataObjectV401.Device.AdminSetting.Network.CIPFiltering
            ' The two intermediate conversions receive Nothing as their target, and the caller's
            ' dest is passed by reference only to the final v3.0-to-v4.0.1 step.
            Return V30toV401.Admin.CIPFiltering.ConvertItem(V23toV30.Admin.CIPFiltering.ConvertItem(V20toV23.Admin.CIPFiltering.ConvertItem(source, Nothing), Nothing), dest)
        End Function
        Public Shared Function ConvertList(ByVal source As v2.DataObject.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) _
                                     As v4.DataObjectV401.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            ' Address ranges take the same three steps as ConvertItem, but no stage is given a
            ' destination object.
            Return V30toV401.Admin.CIPFiltering.ConvertList(V23toV30.Admin.CIPFiltering.ConvertList(V20toV23.Admin.CIPFiltering.ConvertList(source)))
        End Function
    End Class
End Namespace
