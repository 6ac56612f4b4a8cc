' Converts V32 IP filtering settings and filtering address ranges to the V23 model by passing them
' through the V32-to-V30 converter and then the V30-to-V23 converter; nothing is mapped here
' directly.
Imports DRADEVIO.bt.psa.v2.DataObjectV23
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network
Imports DRADEVIO.bt.psa.v3.DataObjectV32
Imports DRADEVIO.bt.psa.v3.DataObjectV30

Namespace V32toV23.Admin
    Public Class CIPFiltering


        Public Shared Function ConvertItem( _
                      ByVal source As v3.DataObjectV32.Device.AdminSetting.Network.CIPFiltering, _
                      ByRef dest As v2.DataObjectV23.Device.AdminSetting.Network.CIPFiltering) _
          As v2.DataObjectV23.Device.AdminSetting.Network.CIPFiltering

            ' copy contents
            Dim dataFrom As v3.DataObjectV32.Device.AdminSetting.Network.CIPFiltering = source
            ' No existing V30 object is given to the first hop; the object it returns goes to the
            ' second hop along with the caller's dest.
            Dim dataTo As v3.DataObjectV30.Device.AdminSetting.Network.CIPFiltering = Nothing
            dataTo = v4.DataConvertV401.UnityToUnity.V32toV30.Admin.CIPFiltering.ConvertItem(dataFrom, dataTo)

            Return v4.DataConvertV401.UnityToUnity.V30toV23.Admin.CIPFiltering.ConvertItem(dataTo, dest)
        End Function

        Public Shared Function ConvertList( _
                          ByVal sourceList As v3.DataObjectV32.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) _
                            As v2.DataObjectV23.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            ' ConvertList takes a single CFilteringAddressRange, not a collection, and goes
            ' through the same two hops.
            Dim tList As v3.DataObjectV30.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            tList = v4.DataConvertV401.UnityToUnity.V32toV30.Admin.CIPFiltering.ConvertList(sourceList)

            Return v4.DataConvertV401.UnityToUnity.V30toV23.Admin.CIPFiltering.ConvertList(tList)

        End Function

    End Class

End Namespace
