' Converts IP filtering settings and their filtering address ranges from V23 to V32 by chaining
' the V23toV30 converter into the V30toV32 converter; nothing is held between calls.
Imports v23 = DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network
Imports v32 = DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Network
Imports v30 = DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Network.Parameter

Namespace V23toV32.Admin
Public Class CIPFiltering


    Public Overloads Shared Function ConvertItem(ByVal source As v23.CIPFiltering, _
                                   ByRef dest As v32.CIPFiltering) As v32.CIPFiltering
        ' The first stage gets Nothing as its destination, so the caller's dest reaches only the
        ' V30toV32 step.
        Return DataConvertV401.UnityToUnity.V30toV32.Admin.CIPFiltering.ConvertItem(DataConvertV401.UnityToUnity.V23toV30.Admin.CIPFiltering.ConvertItem(source, Nothing), dest)
    End Function

    Public Overloads Shared Function ConvertList(ByVal source As v23.Parameter.CFilteringAddressRange) As v32.Parameter.CFilteringAddressRange
        Return DataConvertV401.UnityToUnity.V30toV32.Admin.CIPFiltering.ConvertList(DataConvertV401.UnityToUnity.V23toV30.Admin.CIPFiltering.ConvertList(source))
    End Function


End Class
End Namespace
