' Copies V3.1 IP filtering settings into the V4.0.1 object, where the admission side and the
' rejection side each carry an enable flag and a list of address ranges. ConvertItem fills a
' supplied destination or creates one, and builds each range entry through ConvertList.
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device
Imports DRADEVIO.bt.psa.v3.DataObjectV31.Device
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V31toV401.Common

Namespace V31toV401.Admin

    Public Class CIPFiltering

        ''' <summary>
        ''' 値の変換
        ''' </summary>
        ''' <param name="source">変換元取得情報(V3.1)</param>
        ''' <param name="dest">変換先情報(V4.0.1)</param>
        ''' <returns>DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.CIPFiltering 変換後情報(V4.0.1)</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Network.CIPFiltering, _
                                           ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.CIPFiltering) _
                                    As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.CIPFiltering

            '局所変数を定義します
            Dim dest20 As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.CIPFiltering

            '------------------------------------------------------------------------


            If dest Is Nothing Then
                ' Created only when the caller passes Nothing. Because dest is ByRef, the caller's
                ' variable then holds the new object, which is also returned.
                dest = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.CIPFiltering
            End If

            With dest

                ' ret is only a loop index, reused for both the admission and rejection lists.
                Dim ret As Integer = 0


                'Admission
                With .Admission
                    .IsEnable = source.Admission.IsEnable

                    For ret = 0 To (source.Admission.AddressRangeList.Count - 1)
                        ' Converted ranges are appended to whatever the destination list already
                        ' holds, and nothing is cleared first. A dest passed with two ranges and a
                        ' source of three therefore ends with five, and an empty source list
                        ' leaves the list as it was.
                        .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList(ret)))
                    Next

                End With

                'Rejection
                With .Rejection
                    .IsEnable = source.Rejection.IsEnable

                    For ret = 0 To (source.Rejection.AddressRangeList.Count - 1)
                        .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList(ret)))

                    Next


                End With
            End With

            '------------------------------------------------------------------------


            '戻り値に適正なデータオブジェクトの参照をセットします
            dest20 = dest


            '------------------------------------------------------------------------
            '戻り値を返します
            Return dest20
            '------------------------------------------------------------------------
        End Function

        ''' <summary>リスト クエリー情報変換(V3.1 ⇒ V4.0.1)処理</summary>
        ''' <remarks>リスト クエリー情報変換(V3.1 ⇒ V4.0.1)処理を行います<br/></remarks>
        Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            ' Each call returns a new object. Index, StartAddress and EndAddress are copied
            ' unchanged, so the source's index numbering carries over.
            Dim dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.Parameter.CFilteringAddressRange = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            With dest

                .Index = source.Index
                .StartAddress = source.StartAddress
                .EndAddress = source.EndAddress

            End With

            Return dest
        End Function

    End Class

End Namespace
