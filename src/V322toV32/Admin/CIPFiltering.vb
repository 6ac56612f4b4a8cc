' Copies IP filtering settings from the V322 admin object to the V32 one. ConvertItem handles the
' admission side and the rejection side in the same way: it copies the enable flag and then
' appends each address range converted by ConvertList.
Namespace V322toV32.Admin
    ''' <summary>クラス定義</summary>
    Public Class CIPFiltering
        ''' <summary>IPフィルタリング設定の設定</summary>
        ''' <param name="source">変換元IPフィルタリング設定</param>
        ''' <param name="dest">変換先IPフィルタリング設定</param>
        ''' <returns>変換先IPフィルタリング設定</returns>
        Public Shared Function ConvertItem(ByVal source As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Network.CIPFiltering, _
                                             ByRef dest As Global.DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Network.CIPFiltering) As Global.DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Network.CIPFiltering
            Dim intIndex As Integer = 0
            ' dest is ByRef, so a newly created instance is also stored in the caller's variable.
            If dest Is Nothing Then dest = New Global.DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Network.CIPFiltering()
            With dest
                With .Admission
                    .IsEnable = source.Admission.IsEnable
                    ' Ranges are appended to dest's existing list rather than replacing it, so
                    ' converting twice into the same dest duplicates them; source order is kept.
                    For intIndex = 0 To source.Admission.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList(intIndex)))
                    Next intIndex
                End With
                With .Rejection
                    .IsEnable = source.Rejection.IsEnable
                    For intIndex = 0 To source.Rejection.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList(intIndex)))
                    Next intIndex
                End With
            End With
            ConvertItem = dest
        End Function
        ''' <summary>アドレス範囲一覧の設定</summary>
        ''' <param name="sourceList">変換元アドレス範囲一覧</param>
        ''' <returns>変換先アドレス範囲一覧</returns>

        Public Shared Function ConvertList(ByVal sourceList As Global.DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As Global.DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            ' Each range becomes a new V32 object carrying Index, StartAddress and EndAddress
            ' unchanged.
            Dim tempObject As New Global.DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Network.Parameter.CFilteringAddressRange()
            With tempObject
                .Index = sourceList.Index
                .StartAddress = sourceList.StartAddress
                .EndAddress = sourceList.EndAddress

            End With
            ConvertList = tempObject
        End Function

    End Class
End Namespace
