' Converts CGroupAbbr address entries and their collections from v4.01 to v3.0 by way of v3.1.
' Both overloads call the v4.01-to-v3.1 Convert, pass its result to the v3.1-to-v3.0 Convert, and
' return what that gives.
Imports V401 = DRADEVIO.bt.psa.v4.DataObjectV401
Imports V30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports V31 = DRADEVIO.bt.psa.v3.DataObjectV31

Namespace V401toV30.Address
    Public Class CGroupAbbr

#Region "Method"
        ''' <summary>
        ''' گؤٹQƒVƒ‡پ[ƒgƒJƒbƒgƒLپ[ƒ}ƒXپ[ƒRƒŒƒNƒVƒ‡ƒ“•ÏٹŒ
        ''' </summary>
        ''' <param name="sourceList"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function Convert(ByVal sourceList As V401.Device.Address.CGroupAbbrCollection) As V30.Device.Address.CGroupAbbrCollection

            ' The next line replaces the list created here with the v3.1 step's result, so the
            ' returned collection is the one those steps build.
            Dim destList As New V31.Device.Address.CGroupAbbrCollection
            ''=== v4.01 => v3.1 ======================='
            destList = UnityToUnity.V401toV31.Address.CGroupAbbr.Convert(sourceList)
            ''=== v3.1 => v3.0 ======================='
            Return UnityToUnity.V31toV30.Address.CGroupAbbr.Convert(destList)

        End Function

        ''' <summary>
        ''' گؤٹQƒVƒ‡پ[ƒgƒJƒbƒgƒLپ[ƒsƒbƒ`–ع•ÏٹŒˆ—
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks>strFileName‚جƒpƒXڈî•ٌ‚ح‚¸‚²,,,‚¢‚و‚¢‚à‚جپH</remarks>
        Public Shared Function Convert(ByVal source As V401.Device.Address.CGroupAbbr) As V30.Device.Address.CGroupAbbr
            ''=== v4.01 => v3.1 ======================='
            Dim destDataObjV31 As V31.Device.Address.CGroupAbbr
            ' Nothing here checks source, so a Nothing value goes straight to the first hop.
            destDataObjV31 = UnityToUnity.V401toV31.Address.CGroupAbbr.Convert(source)
            ''=== v3.1 => v3.0 ======================='
            Return UnityToUnity.V31toV30.Address.CGroupAbbr.Convert(destDataObjV31)
        End Function
#End Region

    End Class
End Namespace
