Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V401toV40.Common

Namespace V401toV40.Address
    ''' <summary>
    ''' Converts group entries field by field, unlike CAbbr and CProgramKey here, which copy by
    ''' reflective transfer.
    ''' </summary>
    Public Class CGroupAbbr

        ''' <summary>
        ''' V4.01のグループ短縮一覧をV4.0の一覧に変換する。順序はそのまま。
        ''' </summary>
        Public Shared Function Convert(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CGroupAbbrCollection) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CGroupAbbrCollection
            Dim destList As New DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CGroupAbbrCollection

            For Each source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CGroupAbbr In sourceList
                Dim dest As New DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CGroupAbbr()

                ' Runs before the copies below, so any field this method does not assign keeps its
                ' default rather than staying unset.
                dest.SetDefault(True)

                dest.GroupAbbrNo = source.GroupAbbrNo
                dest.Name = source.Name
                dest.SendGroup = source.SendGroup

                ' A new list, so the result never shares the source's member list. Member numbers
                ' are copied in source order.
                dest.AbbrNoList = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.Parameter.CAbbrNoList
                ' Duplicates and the order of the member numbers are kept; an empty source list
                ' gives an empty new list.
                For Each str As String In source.AbbrNoList
                    dest.AbbrNoList.Add(str)
                Next

                dest.Model = source.Model

                ' The licence object is not replaced, so it must already exist after SetDefault;
                ' all three values come from the source unchanged.
                dest.ReferLicence.ReferGroupNo = source.ReferLicence.ReferGroupNo
                dest.ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
                dest.ReferLicence.UseReferLicence = source.ReferLicence.UseReferLicence

                ' The edit flag enums differ between formats and need translating.
                dest.EditFlag = CCommon.GetEditFlag(source.EditFlag)

                destList.Add(dest)
            Next

            ' There is one result per source entry, in input order; an empty input returns an
            ' empty collection, not Nothing.
            Return destList
        End Function

    End Class
End Namespace
