' Converts group abbreviation entries from V401 to V34, with one output per input in source order.
' Each entry starts from defaults, then takes the number, name, send group, member list, model and
' reference licence by direct assignment, with the edit flag mapped through CCommon.GetEditFlag.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V401toV34.Common

Namespace V401toV34.Address
    Public Class CGroupAbbr

        Public Shared Function Convert(ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CGroupAbbrCollection) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CGroupAbbrCollection
            Dim destList As New DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CGroupAbbrCollection

            For Each source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CGroupAbbr In sourceList
                destList.Add(Convert(source))
            Next

            Return destList
        End Function

        Public Shared Function Convert(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Address.CGroupAbbr) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CGroupAbbr
            Dim dest As New DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.CGroupAbbr()

            dest.SetDefault(True)

            dest.GroupAbbrNo = source.GroupAbbrNo
            dest.Name = source.Name
            dest.SendGroup = source.SendGroup


            ' A fresh list replaces whatever SetDefault left, and the members are appended in
            ' source order, so no default entries remain in it.
            dest.AbbrNoList = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.Address.Parameter.CAbbrNoList

            Dim str As String
            For Each str In source.AbbrNoList
                dest.AbbrNoList.Add(str)
            Next

            dest.Model = source.Model

            ' All three licence fields are copied as they are, unlike CAbbr.ConvertItem, which
            ' fixes two of them. dest.ReferLicence must already exist after SetDefault.
            dest.ReferLicence.ReferGroupNo = source.ReferLicence.ReferGroupNo
            dest.ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
            dest.ReferLicence.UseReferLicence = source.ReferLicence.UseReferLicence

            dest.EditFlag = CCommon.GetEditFlag(source.EditFlag)

            Return dest
        End Function

    End Class
End Namespace
