' Converts user-auth user data from the V20 data objects to V40 by nesting three converters: V20
' to V23, V23 to V30, and V30 to V40, each consuming the previous result. The methods are shared
' and keep no state. Intermediate stages always get Nothing as their destination, so the caller's
' destination is touched only by the final V30 to V40 call.
Imports DefV20 = DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth
Imports DefV23 = DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth
Imports DefV30 = DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth
Imports DefV40 = DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth

Imports ConvV20 = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CUser
Imports ConvV23 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30.UserAuth.CUser
Imports ConvV30 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.UserAuth.CUser


Namespace V20toV40.UserAuth
	''' <summary>
	''' CUser ConvertClass
	''' </summary>
	Public Class CUser
		''' <summary>
		''' コレクション変換
		''' </summary>
		''' <param name="sourceList"></param>
		''' <returns></returns>
		Public Shared Function CreateCollection(sourceList As DefV20.CUserInfoCollection) As DefV40.CUserInfoCollection

            ' Evaluation goes from the inner call outward, so a V20 user list passes through V23
            ' and V30 collections before the V40 collection is returned.
            Return ConvV30.CreateCollection(ConvV23.CreateCollection(ConvV20.CreateCollection(sourceList)))

		End Function

		''' <summary>
		''' コレクション変換(マージ)
		''' </summary>
		''' <param name="sourceList"></param>
		''' <param name="destList"></param>
		''' <returns></returns>
		Public Shared Function MoveCollection(sourceList As DefV20.CUserInfoCollection, ByRef destList As DefV40.CUserInfoCollection, intStartIndex As Integer) As Integer

            ' The V23 and V30 collections are built fresh. Merging happens only in the final
            ' MoveCollection, which receives destList and intStartIndex and whose integer result
            ' is passed back as is.
            Return ConvV30.MoveCollection(ConvV23.CreateCollection(ConvV20.CreateCollection(sourceList)), destList, intStartIndex)
		End Function

		''' <summary>
		''' アイテム変換
		''' </summary>
		''' <param name="source"></param>
		''' <param name="dest"></param>
		''' <returns></returns>
		Public Shared Function ConvertItem(source As DefV20.CUserInfo, dest As DefV40.CUserInfo) As DefV40.CUserInfo
            ' Here dest is a by-value parameter, so the caller's own variable is never reassigned;
            ' use the returned V40 user object.
            Return ConvV30.ConvertItem(ConvV23.ConvertItem(ConvV20.ConvertItem(source, Nothing), Nothing), dest)
		End Function

		''' <summary>
		''' AuthUserSetting コンバート
		''' </summary>
		''' <param name="source"></param>
		''' <param name="dest"></param>
		''' <returns></returns>
		Public Shared Function ConvertAuthUserSetting(source As DefV20.Parameter.CAuthUserSetting, ByRef dest As DefV40.Parameter.CAuthUserSetting) As DefV40.Parameter.CAuthUserSetting
            ' The auth-user setting object goes through the same three stages, with the caller's
            ' dest supplied only at the V30 to V40 step.
            Return ConvV30.ConvertAuthUserSetting(ConvV23.ConvertAuthUserSetting(ConvV20.ConvertAuthUserSetting(source, Nothing), Nothing), dest)
		End Function
		''' <summary>
		''' TypeCounter コンバート
		''' </summary>
		''' <param name="source"></param>
		''' <param name="dest"></param>
		''' <returns></returns>
		Public Shared Function ConvertTypeCounter(source As DefV20.Parameter.CTypeCounter, ByRef dest As DefV40.Parameter.CTypeCounter) As DefV40.Parameter.CTypeCounter
            ' Type counters are chained the same way, and only the final V40 counter is returned.
            Return ConvV30.ConvertTypeCounter(ConvV23.ConvertTypeCounter(ConvV20.ConvertTypeCounter(source, Nothing), Nothing), dest)
		End Function
		''' <summary>
		''' SizeCounter コンバート
		''' </summary>
		''' <param name="source"></param>
		''' <param name="dest"></param>
		''' <returns></returns>
		Public Shared Function ConvertSizeCounter(source As DefV20.Parameter.CSizeCounter, ByRef dest As DefV40.Parameter.CSizeCounter) As DefV40.Parameter.CSizeCounter
            ' Size counters mirror the other parameter methods; the intermediate objects are
            ' discarded after being passed on.
            Return ConvV30.ConvertSizeCounter(ConvV23.ConvertSizeCounter(ConvV20.ConvertSizeCounter(source, Nothing), Nothing), dest)
		End Function
	End Class
End Namespace
