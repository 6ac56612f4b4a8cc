' Converts IP filtering settings and filtering address range data from V3.2.2 to V2.3 in two hops,
' V3.2.2 to V4.0 and then V4.0 to V2.3. The return value of the first hop feeds the second. The
' class has no fields, and the caller's destination is seen only by the second hop.
Option Explicit On
Option Strict On

Imports DRADEVIO.bt.psa.v2

Namespace V322toV23.Admin

#Region " CIPFiltering "
    ' ************************************************************************
    '         ClassName            CIPFiltering
    '         Create               2005.08.23
    '         Update               2007.08.09
    '         Contents             IPフィルタリングクラスコンバートクラス
    '         Memo                 [アドレス帳]clsIPFilteringクラスを模倣する
    ' *************************************************************************

    Public Class CIPFiltering
        ''' <summary>
        ''' IPフィルタリングオブジェクトをV3.2.2からV2.3に変換する。
        ''' </summary>
        ''' <param name="source">v3.2.2元オブジェクト</param>
        ''' <param name="Dest">v2.3先オブジェクト</param>
        ''' <remarks></remarks>
        Public Shared Function _
            ConvertItem _
            ( _
                ByVal source As DataObjectV322.Device.AdminSetting.Network.CIPFiltering, _
                ByRef dest As DataObjectV23.Device.AdminSetting.Network.CIPFiltering _
            ) As DataObjectV23.Device.AdminSetting.Network.CIPFiltering

            Dim fromCopy As DataObjectV40.Device.AdminSetting.Network.CIPFiltering
            ' The V4.0 hop is given no destination object, so its output is read from the return
            ' value.
            Dim toCopy As DataObjectV40.Device.AdminSetting.Network.CIPFiltering = Nothing

            fromCopy = V322toV40.Admin.CIPFiltering.ConvertItem(source, toCopy)

            Dim ret As DataObjectV23.Device.AdminSetting.Network.CIPFiltering
            ' dest is forwarded ByRef to the V2.3 hop without being created here, so a dest of
            ' Nothing reaches that hop as Nothing.
            ret = V40toV23.Admin.CIPFiltering.ConvertItem(fromCopy, dest)

            Return ret
        End Function

        ''' <summary>
        ''' IP フィルタリングアドレス範囲コレクションをV3.2.2からV2.3に変換する。
        ''' </summary>
        ''' <param name="sourceList">送信元コレクション</param>
        ''' <remarks></remarks>
        Public Shared Function ConvertList _
            ( _
                ByVal sourceList As DataObjectV322.Device.AdminSetting.Network.Parameter.CFilteringAddressRange _
            ) As DataObjectV23.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            Dim from As DataObjectV40.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            Dim ret As DataObjectV23.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

            ' The range data is converted to V4.0 before the V2.3 form is built, and neither hop
            ' takes a destination.
            from = V322toV40.Admin.CIPFiltering.ConvertList(sourceList)
            ' The V2.3 hop's return value is handed back with no further checks.
            ret = V40toV23.Admin.CIPFiltering.ConvertList(from)

            Return ret

        End Function

    End Class

#End Region


End Namespace
