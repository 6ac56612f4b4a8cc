' Converts IP address filtering settings from DataObjectV401 objects to DataObject objects by
' passing them through the V401toV30, V30toV23 and V23toV20 converters in turn. The single
' settings object and the filtering address range both follow this same three-stage path.
Imports DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity
Imports DataObject = DRADEVIO.bt.psa.v2.DataObject
Imports DataObjectV23 = DRADEVIO.bt.psa.v2.DataObjectV23
Imports DataObjectV30 = DRADEVIO.bt.psa.v3.DataObjectV30

Namespace V401toV20.Admin
    ''' <summary>
    ''' Tcp/IP設定>IPアドレスフィルタリングを変換するクラスです。
    ''' </summary>
    Public Class CIPFiltering

#Region "Methods"

        'Tcp/IP設定>IPアドレスフィルタリングを変換するメソッドです。
        Public Shared Function ConvertItem(ByVal source As DataObjectV401.Device.AdminSetting.Network.CIPFiltering, ByRef dest As DataObject.Device.AdminSetting.Network.CIPFiltering) As DataObject.Device.AdminSetting.Network.CIPFiltering

            ' The first two stages always build new intermediate objects; the caller's dest is
            ' handed only to the last stage.
            Dim tmp_v30 As DataObjectV30.Device.AdminSetting.Network.CIPFiltering = V401toV30.Admin.CIPFiltering.ConvertItem(source, Nothing)
            Dim tmp_v20 As DataObjectV23.Device.AdminSetting.Network.CIPFiltering = V30toV23.Admin.CIPFiltering.ConvertItem(tmp_v30, Nothing)
            Return V23toV20.Admin.CIPFiltering.ConvertItem(tmp_v20, dest)

        End Function

        'Tcp/IP設定>IPアドレスフィルタリングを変換するメソッドです。
        Public Shared Function ConvertList(ByVal sourceList As DataObjectV401.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As DataObject.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            ' The address range is converted whole at each stage, and the last stage builds the
            ' returned range.
            Dim tmp_v20 As DataObjectV23.Device.AdminSetting.Network.Parameter.CFilteringAddressRange = V30toV23.Admin.CIPFiltering.ConvertList(V401toV30.Admin.CIPFiltering.ConvertList(sourceList))
            Return V23toV20.Admin.CIPFiltering.ConvertList(tmp_v20)

        End Function

#End Region

    End Class

End Namespace
