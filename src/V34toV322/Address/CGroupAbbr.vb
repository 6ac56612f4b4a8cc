' Converts V34 group abbreviated-number entries into V322 entries, either as a collection or one
' at a time. Each entry starts from SetDefault(True) and then takes its fields from the V34 entry.
' The member number list is rebuilt, and EditFlag is mapped through KM.GetEditFlag.
#Region " Option / Imports "
Option Explicit On
Option Strict On

Imports KM = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V34toV322.Common.CCommon

#End Region

Namespace V34toV322.Address

    ' *********************************************************************************
    '  アドレス帳 グループ短縮 品名変換クラス
    '	[Ver]
    '		Ver.01  2012.11.09  DataConvertV322(2.3.3)から流用
    ' *********************************************************************************

    Public Class CGroupAbbr

        ''' <summary>
        ''' グループ短縮ナンバー から旧グループ短縮ナンバーへの変換
        ''' </summary>
        ''' <param name="sourceList">新短縮アドレス帳データコレクション</param>
        ''' <returns>短縮アドレス帳データコレクション</returns>
        ''' <remarks></remarks>
        Public Shared Function Convert(ByVal sourceList As DataObjectV34.Device.Address.CGroupAbbrCollection) As DataObjectV322.Device.Address.CGroupAbbrCollection

            Dim resultList As New DataObjectV322.Device.Address.CGroupAbbrCollection

            For Each source As DataObjectV34.Device.Address.CGroupAbbr In sourceList
                ' Every entry is converted in source order, with no filtering.
                resultList.Add(Convert(source))
            Next

            Return resultList

        End Function

        ''' <summary>
        ''' グループ短縮ナンバー から旧グループ短縮ナンバーへの変換
        ''' </summary>
        ''' <param name="source">CGroupAbbr</param>
        ''' <returns>CGroupAbbr</returns>
        ''' <remarks></remarks>
        Public Shared Function Convert(ByVal source As DataObjectV34.Device.Address.CGroupAbbr) As DataObjectV322.Device.Address.CGroupAbbr

            Dim dest As New DataObjectV322.Device.Address.CGroupAbbr
            ' Defaults come first, so fields not copied below keep their default values.
            dest.SetDefault(True)

            dest.GroupAbbrNo = source.GroupAbbrNo
            dest.Name = source.Name

            dest.SendGroup = source.SendGroup

            ' A new list replaces the default one, and the abbreviated numbers are appended as
            ' strings in source order.
            dest.AbbrNoList = New DataObjectV322.Device.Address.Parameter.CAbbrNoList
            For Each strABBR As String In source.AbbrNoList
                dest.AbbrNoList.Add(strABBR)
            Next

            dest.Model = source.Model
            ' Unlike the abbreviated entry conversion, all three licence fields are copied from
            ' source here. This requires SetDefault to have left ReferLicence non-Nothing.
            dest.ReferLicence.ReferGroupNo = source.ReferLicence.ReferGroupNo
            dest.ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
            dest.ReferLicence.UseReferLicence = source.ReferLicence.UseReferLicence
            dest.EditFlag = KM.GetEditFlag(source.EditFlag)

            Return dest

        End Function

    End Class


End Namespace
