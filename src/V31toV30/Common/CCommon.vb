Imports DRADEVIO.bt.psa.v3

Namespace V31toV30.Common
#Region "¤ÊÂpCB"
    ''' <summary>
    ''' <para>GetCommon
    ''' ¤Êpù')`</para>
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CCommon

        ''' <summary>
        ''' <para>GetEditFlag
    ''' ^Cv3.1 ^ÒèótOÌóóâòtOClXOüð^Cv3.0 ^ÒèótOÌóóÉÏ·')`</para>
        ''' </summary>
        ''' <param name="objEditFlag">&lt;Param name="objEditFlag"&gt;</param>
        ''' <returns>&lt;Param name="objEditFlag"&gt;</returns>
        ''' <remarks></remarks>
        Public Shared Function GetEditFlag(ByVal objEditFlag As DataObjectV31.Device.Common.CEnumDefine.EEditFlag) As DataObjectV30.Device.Common.CEnumDefine.EEditFlag
            ' V3.1 and V3.0 EEditFlag are separate enum types, so edit flags are mapped by the v3
            ' GetEditFlag rather than cast. Address conversion relies on this.
            Return DRADEVIO.bt.psa.v3.DataConvertV31.UnityToUnity.V31toV30.Common.CCommon.GetEditFlag(objEditFlag)
        End Function

    End Class
#End Region

End Namespace
