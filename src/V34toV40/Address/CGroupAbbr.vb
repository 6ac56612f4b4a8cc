' Converts abbreviated-group entries from the V34 data objects to V40 ones. The list Convert
' builds a new V40 list with one converted entry per source entry, in order, through the
' single-entry Convert. That method resets a new V40 object with SetDefault(True), copies each
' field explicitly, rebuilds the list of member numbers, and maps the edit flag through
' GetEditFlag.
Namespace V34toV40.Address

    ''' <summary>
    ''' 短縮グループ
    ''' </summary>
    Public Class CGroupAbbr


        ''' <summary>
        ''' 全件変換
        ''' </summary>
        ''' <param name="sourceList">変換元</param>
        Public Shared Function Convert(ByVal sourceList As DataObjectV34.Device.Address.CGroupAbbrCollection) As DataObjectV40.Device.Address.CGroupAbbrCollection

            Dim destList As New DataObjectV40.Device.Address.CGroupAbbrCollection

            For Each item As DataObjectV34.Device.Address.CGroupAbbr In sourceList
                destList.Add(Convert(item))
            Next

            Return destList

        End Function

        ''' <summary>
        ''' 変換
        ''' </summary>
        ''' <param name="source">変換元</param>
        Public Shared Function Convert(ByVal source As DataObjectV34.Device.Address.CGroupAbbr) As DataObjectV40.Device.Address.CGroupAbbr

            Dim dest As New DataObjectV40.Device.Address.CGroupAbbr

            '------------------------------------------------------------------------------
            '   デフォルト値を設定
            '------------------------------------------------------------------------------
            dest.SetDefault(True)

            '------------------------------------------------------------------------------
            '   デフォルト値で設定さるため値は判定をする
            '   判定値以外はコンバートしない
            '------------------------------------------------------------------------------
            dest.GroupAbbrNo = source.GroupAbbrNo
            dest.Name = source.Name
            dest.SendGroup = source.SendGroup

            ' A new list replaces the one SetDefault left, so the result holds exactly the source
            ' numbers in source order and none from the defaults; an empty source list gives an
            ' empty list.
            dest.AbbrNoList = New DataObjectV40.Device.Address.Parameter.CAbbrNoList
            For Each strstring As String In source.AbbrNoList
                dest.AbbrNoList.Add(strstring)
            Next

            dest.Model = source.Model

            ' Unlike CAbbr.ConvertItem, which sets UseReferLicence and ReferGroupNo to fixed
            ' values, this copies all three reference-licence values from the source.
            dest.ReferLicence.ReferGroupNo = source.ReferLicence.ReferGroupNo
            dest.ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
            dest.ReferLicence.UseReferLicence = source.ReferLicence.UseReferLicence

            '------------------------------------------------------------------------------
            '   編集フラグの設定
            '------------------------------------------------------------------------------
            dest.EditFlag = UnityToUnity.V34toV40.Common.CCommon.GetEditFlag(source.EditFlag)

            Return dest

        End Function

    End Class

End Namespace
