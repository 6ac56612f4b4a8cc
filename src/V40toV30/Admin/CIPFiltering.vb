' Converts V4.0 IP filtering settings to V3.0 by direct copying, with no intermediate version.
' ConvertItem copies the enable flag of both the admission and the rejection setting. It converts
' each address range through ConvertList, which copies the index, start address and end address
' into a new V3.0 range.
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v3.DataObjectV30
Namespace V40toV30.Admin
    ''' <summary>
    ''' IPフィルタリングデータオブジェクトの変換を行うクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CIPFiltering

        ''' <summary>
        ''' [V303]V4.0DOからV3.0DOへの変換を行うメソッドです。
        ''' </summary>
        ''' <param name="source">V4.0適用データオブジェクト  ※Incomingになります。</param>
        ''' <param name="dest">V3.0適用データオブジェクト  ※Outgoingになります。</param>
        ''' <returns>変換を行ったデータオブジェクト ※Outgoingになります。</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem( _
                    ByVal source As DataObjectV40.Device.AdminSetting.Network.CIPFiltering, _
                    ByRef dest As DataObjectV30.Device.AdminSetting.Network.CIPFiltering _
                ) As DataObjectV30.Device.AdminSetting.Network.CIPFiltering
            Dim i As Integer = 0
            ' A caller may pass Nothing to get a new object, or pass an existing one to fill. dest
            ' is ByRef, so a newly created object also reaches the caller.
            If dest Is Nothing Then
                dest = New DataObjectV30.Device.AdminSetting.Network.CIPFiltering()
            End If

            With dest

                '許可設定
                With .Admission

                    '有効/無効
                    .IsEnable = source.Admission.IsEnable

                    'アドレス範囲
                    For i = 0 To source.Admission.AddressRangeList.Count - 1
                        ' Ranges are appended, not replaced: ranges already in a supplied dest
                        ' stay, and converting into the same dest twice lists each range twice. A
                        ' source list with Count 0 adds nothing.
                        .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList(i)))
                    Next
                End With

                '拒否設定
                With .Rejection

                    '有効/無効
                    .IsEnable = source.Rejection.IsEnable

                    'アドレス範囲
                    For i = 0 To source.Rejection.AddressRangeList.Count - 1
                        ' Rejection ranges follow the same appending rule and keep their source
                        ' order.
                        .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList(i)))
                    Next
                End With
            End With
            Return dest
        End Function

        ''' <summary>
        ''' V4.0DO(2008-02版)→V3.0DO(2004-08版)への変換を行うメソッドです
        ''' </summary>
        ''' <param name="sourceList">V4.0適用コレクション ※Incomingになります。</param>
        ''' <returns>V3.0適用コレクション ※Outgoingになります。</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList( _
                    ByVal sourceList As DataObjectV40.Device.AdminSetting.Network.Parameter.CFilteringAddressRange _
                ) As DataObjectV30.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            ' Each range becomes a new V3.0 object, so the V3.0 list holds no V4.0 range
            ' instances.
            Dim dest As New DataObjectV30.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            With dest

                .Index = sourceList.Index
                .StartAddress = sourceList.StartAddress
                .EndAddress = sourceList.EndAddress

            End With
            Return dest
        End Function

    End Class
End Namespace
