' Converts V4 group-abbreviation entries to V3.1 ones, either one at a time or a whole collection,
' by copying each field explicitly after the destination defaults are set.
Namespace V40toV31.Address
    Public Class CGroupAbbr

#Region "Attributes"

#End Region

#Region "Constructor"

#End Region

#Region "Methods"
        Public Shared Function Convert(ByVal sourceList As V4.DataObjectV40.Device.Address.CGroupAbbrCollection) As V3.DataObjectV31.Device.Address.CGroupAbbrCollection
            Dim ConvertList As New V3.DataObjectV31.Device.Address.CGroupAbbrCollection()
            For Each source As V4.DataObjectV40.Device.Address.CGroupAbbr In sourceList
                ConvertList.Add(Convert(source))
            Next

            Return ConvertList
        End Function

        ''' <summary>
        ''' Unlike CAbbr.ConvertItem, all three ReferLicence fields are taken from the source. The
        ''' abbreviation-number list is created new and filled element by element in source order,
        ''' so the result does not hold the source's list object.
        ''' </summary>
        Public Shared Function Convert(ByVal source As V4.DataObjectV40.Device.Address.CGroupAbbr) As V3.DataObjectV31.Device.Address.CGroupAbbr
            Dim dest As New V3.DataObjectV31.Device.Address.CGroupAbbr()
            dest.SetDefault(True)

            dest.GroupAbbrNo = source.GroupAbbrNo
            dest.Name = source.Name
            dest.SendGroup = source.SendGroup

            dest.AbbrNoList = New V3.DataObjectV31.Device.Address.Parameter.CAbbrNoList()
            For Each strAbbrNo As String In source.AbbrNoList
                dest.AbbrNoList.Add(strAbbrNo)
            Next

            dest.Model = source.Model


            dest.ReferLicence.ReferGroupNo = source.ReferLicence.ReferGroupNo
            dest.ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
            dest.ReferLicence.UseReferLicence = source.ReferLicence.UseReferLicence

            'EditFlagの変換
            dest.EditFlag = V4.DataConvertV401.UnityToUnity.V40toV31.Common.CCommon.GetEditFlag(source.EditFlag)

            Return dest
        End Function
#End Region

    End Class
End Namespace
