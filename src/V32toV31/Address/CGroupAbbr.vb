' Converts V32 group abbreviation entries to V31, one output per input in the same order, by
' explicit field copies onto a defaulted V31 object, followed by an edit-flag mapping through
' CCommon.GetEditFlag.
Namespace V32toV31.Address
    Public Class CGroupAbbr
        Public Shared Function Convert(ByVal sourceList As v3.DataObjectV32.Device.Address.CGroupAbbrCollection) As v3.DataObjectV31.Device.Address.CGroupAbbrCollection
            Dim destList As New v3.DataObjectV31.Device.Address.CGroupAbbrCollection
            For Each v32 As v3.DataObjectV32.Device.Address.CGroupAbbr In sourceList
                destList.Add(Convert(v32))
            Next v32
            Return destList
        End Function

        Public Shared Function Convert(ByVal source As v3.DataObjectV32.Device.Address.CGroupAbbr) As v3.DataObjectV31.Device.Address.CGroupAbbr
            Dim dest As New v3.DataObjectV31.Device.Address.CGroupAbbr
            dest.SetDefault(True)

            dest.GroupAbbrNo = source.GroupAbbrNo
            dest.Name = source.Name
            dest.SendGroup = source.SendGroup

            ' A fresh list replaces whatever SetDefault placed there, then each abbreviation
            ' number string is appended in source order; an empty source list gives an empty list.
            dest.AbbrNoList = New v3.DataObjectV31.Device.Address.Parameter.CAbbrNoList
            For Each strAbbr As String In source.AbbrNoList
                dest.AbbrNoList.Add(strAbbr)
            Next strAbbr

            dest.Model = source.Model

            ' All three licence fields are copied from source into dest's existing ReferLicence
            ' object.
            dest.ReferLicence.ReferGroupNo = source.ReferLicence.ReferGroupNo
            dest.ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
            dest.ReferLicence.UseReferLicence = source.ReferLicence.UseReferLicence

            dest.EditFlag = v4.DataConvertV401.UnityToUnity.V32toV31.Common.CCommon.GetEditFlag(source.EditFlag)

            Return dest
        End Function
    End Class
End Namespace
