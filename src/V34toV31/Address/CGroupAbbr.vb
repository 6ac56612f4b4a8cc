' Converts v34 group-address entries into V31 form. The list overload converts each entry in
' source order. The item overload starts from a defaulted V31 object, copies fields explicitly,
' rebuilds the member number list and maps the edit flag.
Imports V31 = DRADEVIO.bt.psa.v3.DataObjectV31.Device.Address
Imports v34 = DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address

Namespace V34toV31.Address
    Public Class CGroupAbbr

        Public Shared Function Convert(ByVal sourceList As v34.CGroupAbbrCollection) As V31.CGroupAbbrCollection
            Dim funcRtn As New V31.CGroupAbbrCollection()
            Dim itemV34 As v34.CGroupAbbr

            For Each itemV34 In sourceList
                funcRtn.Add(Convert(itemV34))
            Next

            Convert = funcRtn
        End Function

        ''' <summary>
        ''' V3.4グループアドレスをV3.1に変換する
        ''' </summary>
        Public Shared Function Convert(ByVal source As v34.CGroupAbbr) As V31.CGroupAbbr

            Dim work As New V31.CGroupAbbr()
            Dim item As String

            work.SetDefault(True)
            work.GroupAbbrNo = source.GroupAbbrNo
            work.Name = source.Name
            work.SendGroup = source.SendGroup

            ' A new list replaces whatever SetDefault set up, so the members come only from the
            ' source, in source order; an empty source leaves it empty.
            work.AbbrNoList = New V31.Parameter.CAbbrNoList()

            For Each item In source.AbbrNoList
                work.AbbrNoList.Add(item)
            Next

            work.Model = source.Model

            ' All three ReferLicence values are copied unchanged, unlike CAbbr.ConvertItem, which
            ' fixes UseReferLicence and ReferGroupNo.
            work.ReferLicence.ReferGroupNo = source.ReferLicence.ReferGroupNo
            work.ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
            work.ReferLicence.UseReferLicence = source.ReferLicence.UseReferLicence

            work.EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)

            Convert = work
        End Function
    End Class
End Namespace
