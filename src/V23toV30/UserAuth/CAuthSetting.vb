Imports DefV23 = DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth
Imports DefV30 = DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth
Imports ConvV23 = DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V23toV30.UserAuth.CAuthSetting

Namespace V23toV30.UserAuth
	''' <summary>
	''' CAuthSetting ConvertClass
	''' </summary>
	Public Class CAuthSetting

		''' <summary>
		''' アイテム変換
		''' </summary>
		''' <param name="source"></param>
		''' <param name="dest"></param>
		''' <returns></returns>
		Public Shared Function ConvertItem(source As DefV23.CAuthSetting, ByRef dest As DefV30.CAuthSetting) As DefV30.CAuthSetting
            ' The auth setting conversion is forwarded unchanged to the V30 library.
            Return ConvV23.ConvertItem(source, dest)
		End Function

		''' <summary>
		''' ActiveDirectoryDomainInfo コンバート
		''' </summary>
		''' <param name="source"></param>
		''' <param name="dest"></param>
		''' <returns></returns>
		Public Shared Function ConvertList(source As DefV23.Parameter.CActiveDirectoryDomainInfo, ByRef dest As DefV30.Parameter.CActiveDirectoryDomainInfo) As DefV30.Parameter.CActiveDirectoryDomainInfo

            ' Despite the name, this converts a single CActiveDirectoryDomainInfo together with
            ' its dest. The work is done by the V30 library.
            Return ConvV23.ConvertList(source, dest)
		End Function

	End Class
End Namespace
