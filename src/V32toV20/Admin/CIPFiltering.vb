' Converts IP filtering settings and address ranges from V32 to V20 by passing them through the
' V30 and V23 converters in turn. Only the final V23toV20 step receives the caller's destination.
Imports V32 = DRADEVIO.bt.psa.v3.DataObjectV32
Imports V30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports V23 = DRADEVIO.bt.psa.v2.DataObjectV23
Imports V20 = DRADEVIO.bt.psa.v2.DataObject
Imports V23toV20 = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20

Namespace V32toV20.Admin
''' <summary>IPアドレスフィルタリングのデータ変換クラス</summary>
Public Class CIPFiltering

#Region " Public Method "

    ''' <summary>
    ''' SourceのCIPFilteringをDestのCIPFilteringに変換する
    ''' </summary>
    ''' <param name="source">変換元CIPFiltering</param>
    ''' <returns>変換先CIPFiltering</returns>
    ''' <remarks>変換元→変換先</remarks>
    Public Shared Function ConvertItem( _
        ByVal source As V32.Device.AdminSetting.Network.CIPFiltering, _
        ByRef dest As V20.Device.AdminSetting.Network.CIPFiltering _
    ) As V20.Device.AdminSetting.Network.CIPFiltering

        Dim v30CIPFiltering As V30.Device.AdminSetting.Network.CIPFiltering = Nothing
        Dim v23CIPFiltering As V23.Device.AdminSetting.Network.CIPFiltering = Nothing

        ' The innermost V32toV30 call runs first, with a Nothing intermediate, and its result
        ' feeds the V30toV23 step.
        v23CIPFiltering = V30toV23.Admin.CIPFiltering.ConvertItem( _
          V32toV30.Admin.CIPFiltering.ConvertItem(source, v30CIPFiltering), _
          v23CIPFiltering)
        ' Assigning to the function name makes the V23toV20 result the return value.
        ConvertItem = V23toV20.Admin.CIPFiltering.ConvertItem(v23CIPFiltering, dest)

    End Function

    ''' <summary>
    ''' SourceのCFilteringAddressRangeをDestのCFilteringAddressRangeに変換する
    ''' </summary>
    ''' <param name="sourceList">変換元CFilteringAddressRange</param>
    ''' <returns>変換先CFilteringAddressRange</returns>
    ''' <remarks>変換元→変換先</remarks>
    Public Shared Function ConvertList( _
        ByVal sourceList As V32.Device.AdminSetting.Network.Parameter.CFilteringAddressRange _
    ) As V20.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

        Dim v23CFilteringAddressRange As V23.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
        Dim V20CFilteringAddressRange As V20.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

        ' The list conversion always builds a new range object at each stage, and no destination
        ' is passed.
        v23CFilteringAddressRange = V30toV23.Admin.CIPFiltering.ConvertList( _
            V32toV30.Admin.CIPFiltering.ConvertList(sourceList))
        V20CFilteringAddressRange = V23toV20.Admin.CIPFiltering.ConvertList(v23CFilteringAddressRange)
        Return V20CFilteringAddressRange

    End Function

#End Region

End Class
End Namespace
