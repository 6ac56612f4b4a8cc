' Converts v3 IP filtering settings into the v4 form. ConvertItem copies the enable flags of the
' admission and rejection parts and converts each of their address ranges through ConvertList,
' which builds a new v4 range per entry.
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network.Parameter
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.AdminSetting.Network.Parameter

Namespace V30toV34.Admin
Public Class CIPFiltering

#Region "コンストラクタ・デストラクタ"

#End Region

#Region "Dim"
#End Region

#Region "パブリックメソッド"

    'インスタンスを生成しない

#End Region

#Region "コンバート"
    ''' <summary>
    ''' IP addressコンバート
    ''' </summary>
    ''' <param name="source"></param>
    ''' <param name="dest"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    '''  2011/12/19　作成  
    ''' </history>
    Public Shared Function ConvertItem(ByVal source As v3.DataObjectV30.Device.AdminSetting.Network.CIPFiltering, _
                                       ByRef dest As v4.DataObjectV34.Device.AdminSetting.Network.CIPFiltering) As v4.DataObjectV34.Device.AdminSetting.Network.CIPFiltering

        ' Loop counter reused for both the admission and the rejection lists.
        Dim i As Integer = 0 

        'Destがnothingなら生成
        If dest Is Nothing Then dest = New v4.DataObjectV34.Device.AdminSetting.Network.CIPFiltering()

        With dest

            ' Ranges are appended to dest's list in source order, and the list is not cleared
            ' first. A dest that already holds ranges keeps them ahead of the new ones, and an
            ' empty source list adds nothing.
            With .Admission
                .IsEnable = source.Admission.IsEnable
                For i = 0 To source.Admission.AddressRangeList.Count - 1
                    .AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList(i)))
                Next
            End With

            With .Rejection
                .IsEnable = source.Rejection.IsEnable
                For i = 0 To source.Rejection.AddressRangeList.Count - 1
                    .AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList(i)))
                Next
            End With

            ' Returns the same object that dest now refers to, which is the new one when the
            ' caller passed Nothing.
            Return dest

        End With

    End Function

    ''' <summary>
    ''' IP addressリストコンバート
    ''' </summary>
    ''' <param name="source"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    '''  2011/12/19　作成  
    ''' </history>
    Public Shared Function ConvertList(ByVal source As v3.DataObjectV30.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As v4.DataObjectV34.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
        ' Always a new object, so the v4 range shares no instance with the source. Index,
        ' StartAddress and EndAddress are copied unchanged, with no check on their values or
        ' order.
        Dim dest As New v4.DataObjectV34.Device.AdminSetting.Network.Parameter.CFilteringAddressRange()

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
