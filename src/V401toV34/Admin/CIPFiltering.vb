' Converts IP filtering settings from V401 to V34. ConvertItem copies the admission and rejection
' switches and passes each address range of both lists through ConvertList, which copies one
' range's index, start and end address into a new V34 object.
Option Strict On

Namespace V401toV34.Admin
    ''' <summary>機器管理者設定のデータを変換するクラスです。</summary>
    Public Class CIPFiltering

        ''' <summary>管理者設定をV401の構造からV34の構造に変更する。</summary>
        ''' <param name="source">V401の構造を持つ管理者設定のデータ</param>
        ''' <returns>変換先のデータ</returns>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.CIPFiltering, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network.CIPFiltering) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network.CIPFiltering
            Dim i As Integer = 0

            ' A Nothing dest is replaced by a new object, and ByRef hands that object back to the
            ' caller's variable as well as returning it.
            If (dest Is Nothing) Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network.CIPFiltering()
            End If

            With dest
                'IPフィルタリング
                With .Admission
                    .IsEnable = source.Admission.IsEnable
                    ' Ranges are appended without clearing the target list, so a reused dest that
                    ' already holds ranges ends up with both old and new ones. An empty source
                    ' list adds nothing.
                    For i = 0 To source.Admission.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList.Item(i)))
                    Next
                End With

                With .Rejection
                    .IsEnable = source.Rejection.IsEnable
                    For i = 0 To source.Rejection.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList.Item(i)))
                    Next
                End With
            End With
            Return dest
        End Function

        ''' <summary>
        ''' Despite its parameter name, this converts a single range and always returns a new
        ''' object.
        ''' </summary>
        Public Shared Function ConvertList(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            Dim destList As New DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network.Parameter.CFilteringAddressRange()

            With destList
                .Index = sourceList.Index
                .StartAddress = sourceList.StartAddress
                .EndAddress = sourceList.EndAddress
            End With
            Return destList
        End Function

    End Class
End Namespace
