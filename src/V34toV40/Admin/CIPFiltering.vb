' Converts the IP filtering settings from the V34 admin data object to the V40 one. ConvertItem
' copies the enable switch of the admission and rejection lists and appends each of their address
' ranges. Each range goes through ConvertList, which copies a single range's index and its start
' and end addresses into a new object.
Namespace V34toV40.Admin

    ''' <summary>
    ''' IP-Filtering
    ''' </summary>
    Public Class CIPFiltering

        ''' <summary>
        ''' IP-Filtering
        ''' </summary>
        ''' <param name="source">変換元</param>
        ''' <param name="dest">相手先</param>
        Public Shared Function ConvertItem(ByVal source As DataObjectV34.Device.AdminSetting.Network.CIPFiltering, _
                                           ByRef dest As DataObjectV40.Device.AdminSetting.Network.CIPFiltering) As DataObjectV40.Device.AdminSetting.Network.CIPFiltering

            Dim intIndex As Integer = 0

            ' With Nothing, a new object is created and, since dest is ByRef, also handed back to
            ' the caller; otherwise the given object is filled in place.
            If dest Is Nothing Then
                dest = New DataObjectV40.Device.AdminSetting.Network.CIPFiltering
            End If

            With dest

                '------------------------------------------------------------------------------
                '   IP-Filtering
                '------------------------------------------------------------------------------


                '   受信許可

                With .Admission
                    .IsEnable = source.Admission.IsEnable
                    ' Ranges are appended to what dest already holds, not substituted, so a dest
                    ' passed in with ranges ends up with the old ones first and the source ones
                    ' after. A source count of 0 makes the loop run no times.
                    For intIndex = 0 To source.Admission.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList(intIndex)))
                    Next
                End With

                '   受信拒否
                With .Rejection
                    .IsEnable = source.Rejection.IsEnable
                    For intIndex = 0 To source.Rejection.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList(intIndex)))
                    Next
                End With

            End With

            Return dest

        End Function

        ''' <summary>
        ''' 全件変換
        ''' </summary>
        ''' <param name="sourceList">変換元</param>
        Public Shared Function ConvertList(ByVal sourceList As DataObjectV34.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As DataObjectV40.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            ' Converts one range into a new object, copying Index as it is rather than renumbering
            ' it, so appended ranges keep their source indexes.
            Dim destList As New DataObjectV40.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            With destList
                .Index = sourceList.Index                   '   インデックス
                .StartAddress = sourceList.StartAddress     '   開始IPアドレス
                .EndAddress = sourceList.EndAddress         '   終了IPアドレス
            End With

            Return destList

        End Function

    End Class

End Namespace
