Option Strict On

Imports System.Collections.Generic

Imports DataObjectV322 = DRADEVIO.bt.psa.v4.DataObjectV322
Imports DataObjectV40 = DRADEVIO.bt.psa.v4.DataObjectV40

Namespace V322toV40.Address
    ''' <summary>
    ''' Class for change CGroupAbbr to latest version
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CGroupAbbr
        ''' <summary>
        ''' Convert V322 to V40 with CGroupAbbrCollection
        ''' </summary>
        ''' <param name="sourceList">The list of V322 item to convert</param>
        ''' <returns>The result list of V40 item</returns>
        Public Shared Function Convert(sourceList As DataObjectV322.Device.Address.CGroupAbbrCollection) As DataObjectV40.Device.Address.CGroupAbbrCollection
            ' Every group is converted, in source order. An empty source gives an empty
            ' collection.
            Dim groupAbbrList = New DataObjectV40.Device.Address.CGroupAbbrCollection()
            For Each groupAbbr As DataObjectV322.Device.Address.CGroupAbbr In sourceList
                groupAbbrList.Add(Convert(groupAbbr))
            Next
            Return groupAbbrList
        End Function

        ''' <summary>
        ''' Convert V322 to V40 with CGroupAbbr
        ''' </summary>
        ''' <param name="source">The V322 item to convert</param>
        ''' <returns>The result V40 item</returns>
        Public Shared Function Convert(source As DataObjectV322.Device.Address.CGroupAbbr) As DataObjectV40.Device.Address.CGroupAbbr
            Dim groupAbbr = New DataObjectV40.Device.Address.CGroupAbbr()
            ' Defaults are set first, so V40 fields with no V322 counterpart keep their default
            ' values.
            groupAbbr.SetDefault(True)

            groupAbbr.GroupAbbrNo = source.GroupAbbrNo
            groupAbbr.Name = source.Name
            groupAbbr.SendGroup = source.SendGroup
            ' A new list is created and the numbers are copied in order. The V40 group therefore
            ' does not share the V322 list object, and any default entries are dropped.
            groupAbbr.AbbrNoList = New DataObjectV40.Device.Address.Parameter.CAbbrNoList()
            For Each s As String In source.AbbrNoList
                groupAbbr.AbbrNoList.Add(s)
            Next
            groupAbbr.Model = source.Model
            ' Unlike CAbbr.ConvertItem, all three reference licence values are carried over
            ' unchanged.
            groupAbbr.ReferLicence.ReferGroupNo = source.ReferLicence.ReferGroupNo
            groupAbbr.ReferLicence.ReferPossibleLevel = source.ReferLicence.ReferPossibleLevel
            groupAbbr.ReferLicence.UseReferLicence = source.ReferLicence.UseReferLicence

            groupAbbr.EditFlag = V322toV40.Common.CCommon.GetEditFlag(source.EditFlag)
            Return groupAbbr
        End Function
    End Class

End Namespace
