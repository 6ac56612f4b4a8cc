' Converts user authentication settings and Active Directory domain info from v4.01 to v2.3 by way
' of v3.0. Each method calls the v4.01-to-v3.0 converter of the same name, feeds that result to
' the v3.0-to-v2.3 converter and returns what it gives. No field is mapped in this class, so
' mapping changes belong in one of the two hops.
Imports V401 = DRADEVIO.bt.psa.v4.DataObjectV401
Imports V30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports V23 = DRADEVIO.bt.psa.v2.DataObjectV23

Namespace V401toV23.UserAuth
    Public Class CAuthSetting

        ''' <summary>
        ''' î•ñƒRƒŒƒNƒVƒ‡ƒ““à—eƒAƒCƒeƒ€•ÏٹŒˆ—
        ''' </summary>
        ''' <param name="source">“]‘—ŒªƒAƒCƒeƒ€</param>
        ''' <param name="dest">“]‘—æ‚ة“oک^</param>
        ''' <returns>دŒƒAƒCƒeƒ€</returns>
        ''' <remarks>v30‚©‚çv23 Ø‘ضژ‚ةٹ®گ¬</remarks>
        Public Shared Function ConvertItem(ByVal source As V401.Device.UserAuth.CAuthSetting, ByRef dest As V23.Device.UserAuth.CAuthSetting) As V23.Device.UserAuth.CAuthSetting
            ''=== v4.01 => v3.0 ======================='
            Dim destDataObjV30 As V30.Device.UserAuth.CAuthSetting
            ' Nothing is passed as the v3.0 destination, so the intermediate object comes only
            ' from this call's return value, and the caller's dest takes part only in the second
            ' hop.
            destDataObjV30 = UnityToUnity.V401toV30.UserAuth.CAuthSetting.ConvertItem(source, Nothing)
            ''=== v3.0 => v2.3 ======================='
            Return V30toV23.UserAuth.CAuthSetting.ConvertItem(destDataObjV30, dest)
        End Function

        ''' <summary>
        ''' گؤٹQڈîƒhƒپƒCƒ“–¼
        '''  ƒRƒŒƒNƒVƒ‡ƒ““à—e
        ''' </summary>
        ''' <param name="source">
        ''' </param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList(ByVal source As V401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As V23.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            ''=== v4.01 => v3.0 ======================='
            Dim destDataObjV30 As V30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            ' Unlike ConvertItem, no destination is taken, so each hop's return value is the only
            ' result.
            destDataObjV30 = UnityToUnity.V401toV30.UserAuth.CAuthSetting.ConvertList(source)
            ''=== v3.0 => v2.3 ======================='
            Return V30toV23.UserAuth.CAuthSetting.ConvertList(destDataObjV30)
        End Function

    End Class
End Namespace
