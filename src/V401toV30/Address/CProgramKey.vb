' Converts CProgramKey address entries and their collections from v4.01 to v3.0 by way of v3.1.
' Each overload calls the v4.01-to-v3.1 Convert and then the v3.1-to-v3.0 Convert; no member is
' mapped in this class.
Imports V401 = DRADEVIO.bt.psa.v4.DataObjectV401
Imports V30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports V31 = DRADEVIO.bt.psa.v3.DataObjectV31

Namespace V401toV30.Address
    Public Class CProgramKey

#Region "Method"

        ''' <summary>
        ''' گؤٹQƒvƒچƒOƒ‰ƒ€ƒLپ[ƒRƒŒƒNƒVƒ‡ƒ“•ÏٹŒˆ—
        ''' </summary>
        ''' <param name="sourceList"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function Convert(ByVal sourceList As V401.Device.Address.CProgramKeyCollection) As V30.Device.Address.CProgramKeyCollection

            ' This new collection is overwritten by the v3.1 step's result, so only the converted
            ' list flows on.
            Dim destList As New V31.Device.Address.CProgramKeyCollection
            ''=== v4.01 => v3.1 ======================='
            destList = UnityToUnity.V401toV31.Address.CProgramKey.Convert(sourceList)
            ''=== v3.1 -> v3.0 ======================='
            Return UnityToUnity.V31toV30.Address.CProgramKey.Convert(destList)

        End Function

        ''' <summary>
        ''' گؤٹQƒsƒbƒ`–ع•ÏٹŒˆ—
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function Convert(ByVal source As V401.Device.Address.CProgramKey) As V30.Device.Address.CProgramKey

            ' The v3.1 item exists only between the two hops, and the v3.0 item from the second
            ' hop is returned unchanged.
            Dim destDataObjV31 As V31.Device.Address.CProgramKey
            ''=== v4.01 => v3.1 ======================='
            destDataObjV31 = UnityToUnity.V401toV31.Address.CProgramKey.Convert(source)
            ''=== v3.1 -> v3.0 ======================='
            Return UnityToUnity.V31toV30.Address.CProgramKey.Convert(destDataObjV31)

        End Function

#End Region

    End Class
End Namespace
