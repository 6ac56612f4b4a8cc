' Converts IP filtering settings and their CFilteringAddressRange parameter from V40 to V23 by
' passing each through the V40-to-V30 converter and then the V30-to-V23 converter. No state is
' kept. The V30 value is a local whose only use is as input to the second call, which sets the
' call order.
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Network
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Network.Parameter

Namespace V40toV23.Admin
    Public Class CIPFiltering

        ''' <summary>
        ''' The caller's dest reaches only the second conversion and is not checked for Nothing
        ''' first, so that case is left to V30toV23's CIPFiltering.ConvertItem.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Network.CIPFiltering, _
            ByRef dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.CIPFiltering) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.CIPFiltering

            '============================================
            'Purpose  :NONE(Class definitions have no thread.)
            '          
            'Parameter:source Namespace DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Network.CIPFiltering
            '          dest Namespace DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.CIPFiltering
            '
            'Return   :Namespace DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.CIPFiltering
            '
            'Discript :CMD_AdminSetting/CMD_Network/CMD_IPFiltering
            '============================================

            Dim tmpDest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network.CIPFiltering = Nothing
            ' tmpDest is Nothing and unused after this call; the returned tmpObj is what carries
            ' the data.
            Dim tmpObj As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network.CIPFiltering = V40toV30.Admin.CIPFiltering.ConvertItem(source, tmpDest)

            Return V30toV23.Admin.CIPFiltering.ConvertItem(tmpObj, dest)

        End Function

        ''' <summary>
        ''' Despite the parameter name, it takes a single CFilteringAddressRange object and returns
        ''' one. No destination is supplied, so the result is whatever the V30-to-V23 ConvertList
        ''' returns.
        ''' </summary>
        Public Shared Function ConvertList(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            '============================================
            'Purpose  :NONE(Class definitions have no thread.)
            '          
            'Parameter:sourceList Namespace DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            '
            'Return   :Namespace DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            '
            'Discript :CMD_AdminSetting/CMD_Network/PRMFilteringIP6
            '============================================

            Dim tmpList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network.Parameter.CFilteringAddressRange = V40toV30.Admin.CIPFiltering.ConvertList(sourceList)

            Return V30toV23.Admin.CIPFiltering.ConvertList(tmpList)

        End Function

    End Class

End Namespace
