' Converts V40 IP filtering settings into V401. ConvertItem copies the admission and rejection
' enable flags and sends each address range through ConvertList, which builds one new V401 range
' object per entry.
Namespace V40toV401.Admin
    Public Class CIPFiltering
        ''' <summary>
        ''' CIPFiltering‚ÌV‚µ‚Çƒ”ƒ‹ƒWƒ‡ƒ“‚ðì¬‚µˆÚs‚³‚¹‚é
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Network.CIPFiltering, _
                                           ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.CIPFiltering) _
                                           As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.CIPFiltering
            Dim i As Integer = 0
            ' dest is ByRef, so a caller passing a Nothing variable receives the new object in it.
            If (dest Is Nothing) Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.CIPFiltering()
            End If
            With dest
                With .Admission
                    .IsEnable = source.Admission.IsEnable
                    ' Ranges are appended, not replaced: a dest already holding 2 admission ranges
                    ' ends with 5 after converting 3 source ranges. An empty source list adds
                    ' nothing, and source order is kept.
                    For i = 0 To source.Admission.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList(i)))
                    Next
                End With
                With .Rejection
                    .IsEnable = source.Rejection.IsEnable
                    For i = 0 To source.Rejection.AddressRangeList.Count - 1
                        ' Rejection ranges follow the same append rule as admission ranges.
                        .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList(i)))
                    Next
                End With
            End With
            Return dest
        End Function

        ''' <summary>
        ''' ŠÖ”‚ðŽæ‚É‚Á‚½‚Æ‚«‚Æ“¯‚¶‚±‚Æ‚³‚¹‚éB“n‚³‚ê‚½ƒ‚ƒmƒtƒBƒhƒŠƒ“ƒO‚³‚¹‚é‚©‚ç‚¾‚µ
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) _
                                           As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            ' Each call makes a new object, so the dest lists never hold the source's range
            ' objects themselves.
            Dim dest As New DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.Parameter.CFilteringAddressRange()
            With dest
                .Index = source.Index
                .StartAddress = source.StartAddress
                .EndAddress = source.EndAddress
            End With
            Return dest
        End Function
    End Class
End Namespace
