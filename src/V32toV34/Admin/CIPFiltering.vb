' Converts V32 IP filtering settings into the V34 model. ConvertItem copies the enable flag of the
' admission and rejection groups and appends each of their address ranges after converting it with
' ConvertList. ConvertList builds a new V34 range from a V32 range.
Imports DRADEVIO.bt.psa.v4.DataObjectV34
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network.Parameter
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Network.Parameter
Namespace V32toV34.Admin

    Public Class CIPFiltering
        ''' <summary>
        ''' CIPFilteringに変換する
        ''' </summary>
        ''' <param name="source">変換するデータの入ったインスタンス</param>
        ''' <param name="dest">初期化されたインスタンス</param>
        ''' <returns>変換されたインスタンス</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Network.CIPFiltering, _
                                            ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network.CIPFiltering) _
                                            As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network.CIPFiltering
            Dim intIndex As Integer = 0

            ' Because dest is ByRef, the instance created here is also returned through the
            ' caller's variable.
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network.CIPFiltering
            End If
            With dest
                'Admission Group
                With .Admission
                    .IsEnable = source.Admission.IsEnable
                    ' Ranges are appended, not replaced. A dest that already holds ranges keeps
                    ' them and gets the source ranges after them, and an empty source list adds
                    ' nothing.
                    For intIndex = 0 To source.Admission.AddressRangeList.Count - 1
                        .AddressRangeList.Add(CIPFiltering.ConvertList(source.Admission.AddressRangeList(intIndex)))
                    Next
                End With

                'Rejection  Group
                With .Rejection
                    .IsEnable = source.Rejection.IsEnable
                    For intIndex = 0 To source.Rejection.AddressRangeList.Count - 1
                        .AddressRangeList.Add(CIPFiltering.ConvertList(source.Rejection.AddressRangeList(intIndex)))
                    Next
                End With
            End With

            ' Returns the same object that dest refers to.
            ConvertItem = dest
        End Function

        ''' <summary>
        ''' CFilteringAddressRangeに変換する
        ''' </summary>
        ''' <param name="source">変換するデータの入ったインスタンス</param>
        ''' <returns>変換されたインスタンス</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) _
                                            As DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            ' A new range object is built on every call, and the index, start and end addresses
            ' are copied unchanged without checking their order.
            Dim dest As New DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            With dest
                .Index = source.Index
                .StartAddress = source.StartAddress
                .EndAddress = source.EndAddress
            End With

            Return dest
        End Function
    End Class

End Namespace
