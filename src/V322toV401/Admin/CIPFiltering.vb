' Converts IP filtering settings from the V322 network admin objects to the V401 ones. ConvertItem
' copies the enable flags of the admission and rejection settings and passes each address range of
' both to ConvertList. ConvertList builds a new V401 range from the index, start address and end
' address.
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Network
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Network
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Network.Parameter
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.Parameter


Namespace V322toV401.Admin
	Public Class CIPFiltering

#Region " Function "

        ''' <summary>
        '''   sourceオブジェクトの情報をdestに移し変える。
        ''' </summary>
        ''' <param name="source">[IN]変換前オブジェクト</param>
        ''' <param name="dest">[OUT]変換後オブジェクト</param>
        ''' <returns>変換したオブジェクト（CIPFiltering）</returns>
        ''' <remarks>
        ''' Create     : 2009/12/14
        ''' </remarks>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Network.CIPFiltering, _
                                           ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.CIPFiltering) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.CIPFiltering


            Dim intIndex As Integer = 0

            ' dest is ByRef, so a target created here also replaces the caller's Nothing variable.
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.CIPFiltering
            End If

            With dest

                '許可設定
                With .Admission
                    .IsEnable = source.Admission.IsEnable

                    ' Converted ranges are appended, not substituted. If dest already holds 2
                    ' admission ranges and the source has 3, dest ends with 5, with the original 2
                    ' first. An empty source list leaves dest's list unchanged.
                    For intIndex = 0 To source.Admission.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList(intIndex)))
                    Next
                End With

                '拒否設定
                With .Rejection
                    .IsEnable = source.Rejection.IsEnable

                    ' Rejection ranges follow the same append rule, independently of the admission
                    ' list.
                    For intIndex = 0 To source.Rejection.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList(intIndex)))
                    Next
                End With

            End With

            Return dest

        End Function

        ''' <summary>
        '''   sourceオブジェクトの情報をdestに移し変える。
        ''' </summary>
        ''' <param name="source">[IN]変換前オブジェクト</param>
        ''' <returns>変換したオブジェクト（CFilteringAddressRange）</returns>
        ''' <remarks>
        ''' Create     : 2009/12/14
        ''' </remarks>
        Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV322.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            ' Each call allocates a new range object, so the result shares no range object with
            ' the source.
            Dim dest As New DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            With dest
                .Index = source.Index
                .StartAddress = source.StartAddress
                .EndAddress = source.EndAddress
            End With

            Return dest

        End Function

#End Region

	End Class
End Namespace
