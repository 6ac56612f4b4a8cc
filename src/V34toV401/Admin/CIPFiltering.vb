'------------------------------------------------------------------------------
' ファイル名       ：   CIPFiletering.vb
' 機能        :   変換情報を持つIPFilteringクラス
' 
'------------------------------------------------------------------------------
Namespace V34toV401.Admin

    ''' <summary>
    ''' Converts the V34 IP filtering settings, which are an admission list and a rejection list of
    ''' address ranges, into the V401 form. ConvertItem copies each list's enable flag and passes
    ''' every range through ConvertList, which builds a new V401 range on each call.
    ''' </summary>
    Public Class CIPFiltering

        ' ************************************************************************************************
        ' 機能：	IPフィルタリング情報について変換を行う
        '
        ' 返り値：	IPフィルタリング情報セットDataObjectV401.CIPFiltering： - IPフィルタリング情報セット
        '
        ' 機能説明：SourceのIPフィルタリング情報をDestRef（null可）に変換し、DestRefを返す。
        '
        ' 備考：    
        '*************************************************************************************************
        Public Shared Function ConvertItem(ByVal source As DataObjectV34.Device.AdminSetting.Network.CIPFiltering, _
                                        ByRef dest As DataObjectV401.Device.AdminSetting.Network.CIPFiltering _
                                        ) As DataObjectV401.Device.AdminSetting.Network.CIPFiltering


            Dim intCnt As Integer = 0

            ' A caller that passes Nothing gets a new object back, and that object is also written
            ' to its ByRef variable.
            If dest Is Nothing Then
                dest = New DataObjectV401.Device.AdminSetting.Network.CIPFiltering
            End If
            With dest
                ' 2009/03/18 - 変換元のチェックから行うよう、順番を入れ替え - Start
                With .Admission
                    .IsEnable = source.Admission.IsEnable

                    ' Ranges are appended in source order with Add, so any entries already in
                    ' dest's list stay ahead of them. An empty source list adds nothing.
                    For intCnt = 0 To source.Admission.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList(intCnt)))
                    Next
                End With
                ' 2009/03/18 - 変換元のチェックから行うよう、順番を入れ替え - End

                ' 2009/03/18 - 変換元のチェックから行うよう、順番を入れ替え - Start
                With .Rejection
                    .IsEnable = source.Rejection.IsEnable

                    ' Rejection ranges follow the same rule, independently of the admission list.
                    For intCnt = 0 To source.Rejection.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList(intCnt)))
                    Next
                End With
                ' 2009/03/18 - 変換元のチェックから行うよう、順番を入れ替え - End

            End With

            Return dest
        End Function

        ' ************************************************************************************************
        ' 機能：	アドレス帯情報について変換を行う
        '
        ' 返り値：	アドレス帯情報DataObjectV401.Device.AdminSetting.Network.Parameter.FilteringAddressRange： - アドレス帯情報セット
        '
        ' 機能説明：Sourceのアドレス帯情報を変換する
        '
        ' 備考：
        '*************************************************************************************************
        Public Shared Function ConvertList(ByVal source As DataObjectV34.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As DataObjectV401.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            ' A new range object is built on every call, so the source and the result never share
            ' an instance. Index, StartAddress and EndAddress are copied unchanged.
            Dim dest As New DataObjectV401.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            With dest
                .Index = source.Index
                .StartAddress = source.StartAddress
                .EndAddress = source.EndAddress
            End With

            Return dest

        End Function

        
    End Class

End Namespace
