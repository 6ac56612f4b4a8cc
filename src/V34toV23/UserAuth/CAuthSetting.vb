' Converts authentication settings and Active Directory domain info from the V34 data objects to
' V23 by chaining two converters. Each value goes from V34 to V30 first and then from V30 to V23.
' A change in either stage therefore shows up in this output.
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth
Imports V34 = DRADEVIO.bt.psa.v4.DataObjectV34

Namespace V34toV23.UserAuth
    Public Class CAuthSetting

        ''' <summary>
        ''' 設定値を置き換える
        ''' </summary>
        ''' <param name="source">置き換える値</param>
        ''' <param name="dest">置き換えられる値</param>
        Public Shared Function ConvertItem(ByVal source As V34.Device.UserAuth.CAuthSetting, ByRef dest As v2.DataObjectV23.Device.UserAuth.CAuthSetting) As v2.DataObjectV23.Device.UserAuth.CAuthSetting
            '実機上ですべての項目が管理されているため追加項目はデフォルト値が設定されている。
            ConvertItem = V30toV23.UserAuth.CAuthSetting.ConvertItem(V34toV30.UserAuth.CAuthSetting.ConvertItem(source, Nothing), dest)

        End Function
        ''' <summary>
        ''' Unlike ConvertItem, the domain info takes no destination, and the object returned by the
        ''' V30-to-V23 stage is passed back as is.
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As V34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As V2.DataObjectV23.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            ConvertList = V30toV23.UserAuth.CAuthSetting.ConvertList(V34toV30.UserAuth.CAuthSetting.ConvertList(source))
        End Function

    End Class
End Namespace
