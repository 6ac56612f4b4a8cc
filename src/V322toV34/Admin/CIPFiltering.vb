' Converts the admin network IP filtering settings from V3.2.2 to V34. ConvertItem copies the
' enable switches of the admission and rejection lists and converts each address range through
' ConvertList.
Option Explicit On 
Option Strict On

Imports System

Namespace V322toV34.Admin
    Public Class CIPFiltering
        
#Region "管理者制御部"
        
        
        '''********************************************************************************
        ''' <summary>
        ''' 機能     : データ部の変換
        ''' </summary>
        ''' <param name="source">V3.2.2形式のデータ部</param>
        ''' <param name="dest">V3.4形式のデータ部</param>
        ''' <remarks>
        ''' 履歴  : 2014.02.14   作成
        '''********************************************************************************
        Public Overloads Shared Function ConvertItem(ByVal source As DataObjectV322.Device.AdminSetting.Network.CIPFiltering,
                                                     ByRef dest As DataObjectV34.Device.AdminSetting.Network.CIPFiltering) As DataObjectV34.Device.AdminSetting.Network.CIPFiltering

            ' itemCount serves as the loop index for both lists; an empty list makes the loop run
            ' zero times.
            Dim itemCount As Integer = 0

            ' A Nothing dest is replaced with a new object, which the caller also receives through
            ' ByRef.
            If (dest Is Nothing) Then
                dest = New DataObjectV34.Device.AdminSetting.Network.CIPFiltering
            End If

            With dest

                With .Admission
                    .IsEnable = source.Admission.IsEnable

                    For itemCount = 0 To source.Admission.AddressRangeList.Count - 1
                        ' Converted ranges are appended after any ranges dest already holds, in
                        ' source order; the list is not cleared first, so a reused dest keeps its
                        ' old entries.
                        .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList(itemCount)))
                    Next
                End With

                With .Rejection
                    .IsEnable = source.Rejection.IsEnable

                    For itemCount = 0 To source.Rejection.AddressRangeList.Count - 1
                        .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList(itemCount)))
                    Next
                End With
            End With

            Return dest
        End Function

        '''********************************************************************************
        ''' <summary>
        ''' 機能     : データ部の変換
        ''' </summary>
        ''' <param name="source">V3.2.2形式のデータ部</param>
        ''' <remarks>
        ''' 履歴  : 2013.09.26   V40追加
        '''********************************************************************************
        Public Overloads Shared Function ConvertList(ByVal source As DataObjectV322.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As DataObjectV34.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            ' Each range becomes a new V34 object with Index, StartAddress and EndAddress copied
            ' unchanged, so the source and the result share no range object.
            Dim ret As New DataObjectV34.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            With ret
                .Index = source.Index
                .StartAddress = source.StartAddress
                .EndAddress = source.EndAddress
            End With

            Return ret
        End Function


#End Region
        
    End Class
End Namespace
