' Converts V322 user-authentication settings and Active Directory domain information to V23 in two
' hops: each function converts its V322 argument to the V40 form, then converts that V40 object to
' V23 and returns it. No field mapping happens here, so a change to what gets copied belongs in
' the V322toV40 or V40toV23 converters.
Option Explicit On
Option Strict On

Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v4.DataObjectV40


Namespace V322toV23.UserAuth
	Public Class CAuthSetting
		''' <summary>
		''' 認証基本設定
		''' </summary>
		''' <param name="source"></param>
		''' <param name="dest"></param>
		''' <returns></returns>
		''' <remarks>BMコンパイル制限対応</remarks>
		Public Shared Function ConvertItem(ByVal source As v4.DataObjectV322.Device.UserAuth.CAuthSetting, ByRef dest As v2.DataObjectV23.Device.UserAuth.CAuthSetting) As v2.DataObjectV23.Device.UserAuth.CAuthSetting
			Dim LaterProConvSource As v4.DataObjectV40.Device.UserAuth.CAuthSetting
			' Nothing is given as the intermediate destination, so the V40 object comes only from
			' this call's return value; the caller's dest is passed on solely to the V40toV23
			' step.
			LaterProConvSource = UnityToUnity.V322toV40.UserAuth.CAuthSetting.ConvertItem(source, Nothing)

			Return UnityToUnity.V40toV23.UserAuth.CAuthSetting.ConvertItem(LaterProConvSource, dest)
		End Function

		''' <summary>
		''' 認証ドメイン設定
		''' </summary>
		''' <param name="source"></param>
		''' <returns></returns>
		''' <remarks>BMコンパイル制限対応</remarks>
		Public Shared Function ConvertList(ByVal source As v4.DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As v2.DataObjectV23.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
			Dim LaterProConvSource As v4.DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo = UnityToUnity.V322toV40.UserAuth.CAuthSetting.ConvertList(source)

			Return UnityToUnity.V40toV23.UserAuth.CAuthSetting.ConvertList(LaterProConvSource)
		End Function
	End Class
End Namespace
