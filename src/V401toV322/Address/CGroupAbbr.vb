' Converts V401 group abbreviation entries to V322 ones, either singly or as a whole collection in
' source order, by copying fields explicitly on top of the V322 defaults.
Imports V401 = DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address
Imports V322 = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Address

Namespace V401toV322.Address
    Public Class CGroupAbbr

#Region "IConvert メンバ"

        Public Shared Function Convert(ByVal sourceList As V401.CGroupAbbrCollection) As V322.CGroupAbbrCollection
            Dim destList As New V322.CGroupAbbrCollection
            For Each item As V401.CGroupAbbr In sourceList
                destList.Add(Convert(item))
            Next
            Return destList
        End Function

        Public Shared Function Convert(ByVal source As V401.CGroupAbbr) As V322.CGroupAbbr
            Dim dest As New V322.CGroupAbbr
            dest.SetDefault(True)
            dest.GroupAbbrNo = source.GroupAbbrNo
            dest.Name = source.Name
            dest.SendGroup = source.SendGroup

            ' AbbrNoList gets a new list filled with the same strings in the same order, so the
            ' result shares no list object with the source.
            dest.AbbrNoList = New V322.Parameter.CAbbrNoList
            For Each item As String In source.AbbrNoList
                dest.AbbrNoList.Add(item)
            Next

            dest.Model = source.Model

            ' Unlike CAbbr.ConvertItem, this copies all three ReferLicence values from the source.
            dest.ReferLicence.ReferGroupNo = source.ReferLicence.ReferGroupNo
            dest.ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
            dest.ReferLicence.UseReferLicence = source.ReferLicence.UseReferLicence
            dest.EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)
            Return dest
        End Function

#End Region

    End Class

End Namespace
