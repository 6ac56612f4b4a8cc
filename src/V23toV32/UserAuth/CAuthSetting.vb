' Converts authentication settings and Active Directory domain info from V23 to V32 by running the
' V23toV30 converter and passing its result to the V30toV32 converter.
Imports v23 = DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth
Imports v32 = DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth

Namespace V23toV32.UserAuth
Public Class CAuthSetting

#Region "コンバートVer2３→Ver３０"

    ''' <summary>
    ''' 認証設定項目
    ''' </summary>
    ''' <param name="source">変換元</param>
    ''' <param name="dest">変換先</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function ConvertItem(ByVal source As v23.CAuthSetting, _
                 ByRef dest As v32.CAuthSetting) As v32.CAuthSetting
        ' The first stage is given Nothing, so it builds a new intermediate setting; the caller's
        ' dest goes only to the second stage, whose result is returned.
        Return DataConvertV401.UnityToUnity.V30toV32.UserAuth.CAuthSetting.ConvertItem( _
                            DataConvertV401.UnityToUnity.V23toV30.UserAuth.CAuthSetting.ConvertItem(source, Nothing), dest)
    End Function

    Public Shared Function ConvertList(ByVal source As v23.Parameter.CActiveDirectoryDomainInfo, _
                ByRef dest As v32.Parameter.CActiveDirectoryDomainInfo) As v32.Parameter.CActiveDirectoryDomainInfo

        Return DataConvertV401.UnityToUnity.V30toV32.UserAuth.CAuthSetting.ConvertList( _
              DataConvertV401.UnityToUnity.V23toV30.UserAuth.CAuthSetting.ConvertList(source, Nothing), dest)
    End Function

#End Region

End Class
End Namespace
