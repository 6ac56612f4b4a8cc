' Converts user authentication settings and Active Directory domain info from V3.2.2 to V2.0 by
' chaining three converters: V3.2.2 to V4.0, V4.0 to V2.3, then V2.3 to V2.0. Each hop takes the
' previous hop's return value, so the order is fixed. The class holds no state, and only the final
' hop sees the caller's destination object.
Option Explicit On
Option Strict On

Imports DRADEVIO.bt.psa.v2
Imports DataObjectV2 = DRADEVIO.bt.psa.v2.DataObject

Namespace V322toV20.UserAuth

#Region "CAuthSetting"
    ' ************************************************************************
    '         ClassName            CAuthSetting
    '         Create               2007.10.28
    '         Update               2007.10.28
    '         Contents             ユーザー認証に関するクラスコンバートクラス
    ' *************************************************************************

    Public Class CAuthSetting

#Region "CAuthSetting Convert"


        ''' <summary>
        ''' 認証の設定をV3.2.2からV2.3に変換し⇒V2.0に変換します. 
        ''' </summary>
        ''' <param name="source">V3.2.2のMFPとの通信データオブジェクト.</param>
        ''' <param name="dest">V2.0のMFPとの通信データオブジェクト.</param>
        ''' <returns>V2.0のMFPとの通信データオブジェクト.</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function ConvertItem(ByVal source As DataObjectV322.Device.UserAuth.CAuthSetting, ByRef dest As DataObjectV2.Device.UserAuth.CAuthSetting) As DataObjectV2.Device.UserAuth.CAuthSetting

            Dim ret As DataObjectV23.Device.UserAuth.CAuthSetting
            Dim fromCopy As DataObjectV40.Device.UserAuth.CAuthSetting
            ' The V4.0 hop gets Nothing as its destination, so its result is read from the return
            ' value rather than from toCopy.
            Dim toCopy As DataObjectV40.Device.UserAuth.CAuthSetting = Nothing

            fromCopy = V322toV40.UserAuth.CAuthSetting.ConvertItem(source, toCopy)

            ' destCopy is also Nothing, so the V2.3 intermediate exists only in ret and is not
            ' kept after the last hop.
            Dim destCopy As DataObjectV23.Device.UserAuth.CAuthSetting = Nothing
            ret = V40toV23.UserAuth.CAuthSetting.ConvertItem(fromCopy, destCopy)

            ' The caller's ByRef dest is forwarded unchanged to this final hop, and the V2.0
            ' converter determines how it is used.
            Return DataConvertV23.UnityToUnity.V23toV20.UserAuth.CAuthSetting.ConvertItem(ret, dest)

        End Function

#End Region


#Region "ConvertItem"

        ''' <summary>
        ''' 認証の設定をV3.2.2からV2.3に変換し⇒V2.0に変換します.
        ''' </summary>
        ''' <param name="source">V3.2.2のMFPとの通信データオブジェクト.</param>
        ''' <returns>V2.0のMFPとの通信データオブジェクト.</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function ConvertList(ByVal source As DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DataObjectV2.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

            Dim ret As DataObjectV2.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            Dim car As DataObjectV23.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

            ' The inner call runs first and gives a V4.0 object, which is then converted to V2.3
            ' before the final hop.
            car = V40toV23.UserAuth.CAuthSetting.ConvertList(V322toV40.UserAuth.CAuthSetting.ConvertList(source))
            ret = DataConvertV23.UnityToUnity.V23toV20.UserAuth.CAuthSetting.ConvertList(car)

            Return ret
        End Function

#End Region

    End Class

#End Region


End Namespace
