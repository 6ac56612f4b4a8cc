' Converts V4.0 authentication settings and Active Directory domain info down to V2.3 by chaining
' two existing converters: V40toV30 runs first, then V30toV23 runs on the V3.0 intermediate. No
' field is mapped here, so changes to the mapping belong in those two classes. A value that V3.0
' cannot hold is lost before the V2.3 step sees it.
Imports DRADEVIO.bt.psa.v4.DataObjectV40
Imports V40UserAuth = DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth
Imports V40UserAuthParam = DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter


Imports V23UserAuth = DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth
Imports V23UserAuthParam = DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter

Imports V30UserAuth = DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth
Imports V30UserAuthParam = DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter

Namespace V40toV23.UserAuth

    ''' <summary>
    ''' [V313]認証設定データオブジェクトの変換を行うクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CAuthSetting

        ''' <summary>
        ''' [V313]V4.0DOからV2.3DOへの変換を行うメソッドです。
        ''' </summary>
        ''' <param name="source">V4.0適用データオブジェクト ※Incomingになります。</param>
        ''' <param name="dest">V2.3適用データオブジェクト ※Outgoingになります。</param>
        ''' <returns>変換を行ったデータオブジェクト ※Outgoingになります。</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function ConvertItem( _
                    ByVal source As V40UserAuth.CAuthSetting, ByRef dest As V23UserAuth.CAuthSetting _
                ) As V23UserAuth.CAuthSetting

            Dim s30 As V30UserAuth.CAuthSetting

            ' Passing Nothing as the destination leaves the V40toV30 converter to supply the
            ' intermediate V3.0 object, which lives only for this call.
            s30 = V40toV30.UserAuth.CAuthSetting.ConvertItem(source, Nothing)

            ' dest is passed on ByRef, so whatever the V30toV23 converter assigns to it reaches
            ' the caller as well as the return value.
            Return V30toV23.UserAuth.CAuthSetting.ConvertItem(s30, dest)

        End Function

        ''' <summary>
        ''' [V303]V4.0DOからV2.3DOへ変換するメソッドです。
        ''' </summary>
        ''' <param name="source">ActiveDirectoryドメイン情報(V4.0用) ※Incomingになります</param>
        ''' <returns>ActiveDirectoryドメイン情報(V23用):destination ※Outgoingになります</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList( _
                    ByVal source As V40UserAuthParam.CActiveDirectoryDomainInfo _
                ) As V23UserAuthParam.CActiveDirectoryDomainInfo

            Dim s30 As V30UserAuthParam.CActiveDirectoryDomainInfo

            ' This is the same two-step chain as ConvertItem but with no destination argument, so
            ' each step's returned object is the only output.
            s30 = V40toV30.UserAuth.CAuthSetting.ConvertList(source)

            Return V30toV23.UserAuth.CAuthSetting.ConvertList(s30)

        End Function

    End Class
End Namespace
