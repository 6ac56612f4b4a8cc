' Converts V34 IP address filtering settings into V322 settings. ConvertItem copies the enable
' flag of both the admission and the rejection side. It then converts each address range through
' ConvertList, which copies one range's index, start and end address.
#Region " Option / Imports "
Option Explicit On
Option Strict On

Imports KM = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V34toV322.Common.CCommon

#End Region

Namespace V34toV322.Admin

    ' *********************************************************************************
    '  システム IP アドレスフィルタリング 品名変換クラス
    '	[Ver]
    '		Ver.01  2012.11.09  DataConvertV322(2.3.3)から流用
    ' *********************************************************************************

    Public Class CIPFiltering


        ''' <summary>
        ''' IPアドレスフィルタリング V34からの変換 
        ''' </summary>
        ''' <param name="source">V34 CIPFiltering</param>
        ''' <param name="dest">V32 CIPFiltering</param>
        ''' <returns>引数dest</returns>
        ''' <remarks>引数destがNothingの場合、新規に生成して返却</remarks>
        Public Shared Function ConvertItem(ByVal source As DataObjectV34.Device.AdminSetting.Network.CIPFiltering, _
                                           ByRef dest As DataObjectV322.Device.AdminSetting.Network.CIPFiltering) As DataObjectV322.Device.AdminSetting.Network.CIPFiltering


            Dim i As Integer = 0

            ' dest is ByRef, so when the caller's variable held Nothing, that variable also
            ' receives the new object.
            If dest Is Nothing Then
                dest = New DataObjectV322.Device.AdminSetting.Network.CIPFiltering
            End If

            With dest
                With .Admission

                    .IsEnable = source.Admission.IsEnable

                    ' Ranges are appended with Add and the list is not cleared first. If dest
                    ' already holds ranges, the converted ones follow them. An empty source list
                    ' adds nothing.
                    For i = 0 To source.Admission.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList.Item(i)))
                    Next
                End With

                With .Rejection
                    .IsEnable = source.Rejection.IsEnable

                    For i = 0 To source.Rejection.AddressRangeList.Count - 1
                        ' Same rule as the admission side: ranges are appended in source order
                        ' after any ranges already in dest.
                        .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList.Item(i)))
                    Next
                End With
            End With

            Return dest

        End Function

        ''' <summary>
        '''  CFilteringAddressRange V34からの変換 
        ''' </summary>
        ''' <param name="sourceList">V34  CFilteringAddressRange</param>
        ''' <returns>V32  CFilteringAddressRange</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList(ByVal sourceList As DataObjectV34.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) _
                As DataObjectV322.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            ' Converts a single range despite the parameter name, and always builds a new V322
            ' object.
            Dim destList As New DataObjectV322.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            With destList
                ' Index and both addresses are copied as they are, with no check that StartAddress
                ' comes before EndAddress.
                .Index = sourceList.Index              ' Setting.CFilteringAddressRangeIndex
                .StartAddress = sourceList.StartAddress          ' Setting.CFilteringAddressRangeStartAddress
                .EndAddress = sourceList.EndAddress            ' Setting.CFilteringAddressRangeEndAddress
            End With

            Return destList

        End Function


    End Class


End Namespace
