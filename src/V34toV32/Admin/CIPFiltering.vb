' Converts the V34 IP filtering settings (an admission list and a rejection list, each with an
' enable switch and address ranges) into the V32 structure. ConvertItem walks both lists and hands
' each range to ConvertList for the copy.
Namespace V34toV32.Admin
  '/// <summary>
  '/// Abstract of CIPFiltering
  '/// </summary>
  Public Class CIPFiltering

    Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network.CIPFiltering, ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Network.CIPFiltering) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Network.CIPFiltering

      Dim iIndex As Integer = 0
      ' Only dest itself is created here; its Admission and Rejection objects and their lists must
      ' already exist.
      If dest Is Nothing Then
        dest = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Network.CIPFiltering
      End If
      With dest
        With .Admission
          .IsEnable = source.Admission.IsEnable
          ' Ranges are appended, so anything already in dest's list stays ahead of them; an empty
          ' source list adds nothing.
          For iIndex = 0 To source.Admission.AddressRangeList.Count - 1
            .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList.Item(iIndex)))
          Next
        End With

        With .Rejection
          .IsEnable = source.Rejection.IsEnable
          For iIndex = 0 To source.Rejection.AddressRangeList.Count - 1
            .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList.Item(iIndex)))
          Next
        End With
      End With
      ConvertItem = dest
    End Function

    ''' <summary>
    ''' Despite its name, this converts a single address range: Index, start and end are copied into
    ''' a new V32 object.
    ''' </summary>
    Public Shared Function ConvertList(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
      Dim destList As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Network.Parameter.CFilteringAddressRange = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
      With destList
        .Index = sourceList.Index
        .StartAddress = sourceList.StartAddress
        .EndAddress = sourceList.EndAddress

      End With
      ConvertList = destList
    End Function

  End Class
End Namespace
