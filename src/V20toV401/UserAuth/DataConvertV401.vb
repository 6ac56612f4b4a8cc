' Converts version-2.0 device setting objects into their version-4.0 or 4.01 counterparts by
' chaining existing single-step converters rather than mapping fields directly. Each chained
' method first passes its source through the 2.0-to-2.3 converter, then the 2.3-to-3.0 converter,
' and finally the 3.0-to-4.0 or 3.0-to-4.01 converter, so the intermediate 2.3 and 3.0 objects
' exist only for the duration of the call. The intermediate hops receive Nothing as their
' destination, and the caller's destination object is handed only to the final hop. User-auth
' conversion to 4.01 then sets two function-limit flags from the original source, while
' device-level conversion is delegated in one call and edit flags are mapped directly between the
' two enums.
Namespace V20toV401.UserAuth
	'/ <summary>ユーザ認証情報用クラス</summary>
	Public Class CUser
		''' <summary>
		''' Builds a new 4.01 user collection from a 2.0 collection; the result is whatever the
		''' 3.0-to-4.01 CreateCollection returns, so its size and ordering follow that converter.
		''' </summary>
		Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfoCollection) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfoCollection
			Dim destList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfoCollection

			' The innermost call runs first and produces a 2.3 collection, which is then lifted to
			' 3.0; changing either of these converters changes what reaches the final hop.
			Dim wList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfoCollection = V23toV30.UserAuth.CUser.CreateCollection(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CUser.CreateCollection(sourceList))
			' This method itself adds no per-item flag handling, unlike ConvertItem; the returned
			' collection is exactly what the final converter builds.
			destList = V30toV401.UserAuth.CUser.CreateCollection(wList)

			Return destList
		End Function

		''' <summary>
		''' Places converted users into an existing 4.01 collection starting at intStartIndex and
		''' returns the integer produced by the 3.0-to-4.01 MoveCollection unchanged.
		''' </summary>
		Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfoCollection, ByRef destList As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfoCollection, ByVal intStartIndex As Integer) As Integer
			Dim ret As Integer

			' The whole source list is lifted to 3.0 before any item is placed in destList, so a
			' failure in an earlier hop leaves destList untouched by this call.
			Dim wList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfoCollection = V23toV30.UserAuth.CUser.CreateCollection(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CUser.CreateCollection(sourceList))
			' intStartIndex and destList reach only this final step, never the two earlier
			' conversions.
			ret = V30toV401.UserAuth.CUser.MoveCollection(wList, destList, intStartIndex)

			Return ret
		End Function

		''' <summary>
		''' dest is taken ByVal here, so a replacement object made by the final hop is not written
		''' back to the caller's variable and the returned object is the result to rely on; source
		''' must not be Nothing, because its AuthUserSetting is read directly after the chain.
		''' </summary>
		Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CUserInfo, ByVal dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfo) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfo
			Dim objDest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CUserInfo

			Dim objTemp As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CUserInfo
			' Passing Nothing as destination makes each intermediate converter create its own
			' object, so the caller's dest is not touched until the final hop.
			objTemp = V23toV30.UserAuth.CUser.ConvertItem(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CUser.ConvertItem(source, Nothing), Nothing)

			' Only the 3.0-to-4.01 converter sees dest, so it alone decides whether an existing
			' object is filled or a new one is made.
			objDest = V30toV401.UserAuth.CUser.ConvertItem(objTemp, dest)

			' These two flags are set after the chain, so they overwrite whatever the final hop
			' produced; both take the 2.0 IsEnableOther value, e.g. a source with IsEnableOther =
			' True yields True for both manual address input and scan-to-USB.
			objDest.AuthUserSetting.FunctionLimit.IsEnableAddressManualInput = source.AuthUserSetting.FunctionLimit.IsEnableOther
			objDest.AuthUserSetting.FunctionLimit.IsEnableScanToUsb = source.AuthUserSetting.FunctionLimit.IsEnableOther

			Return objDest
		End Function
        '2017/08/07 3A-CON2 start BTS 1308 SOL重複項目不差分
        Public Shared Function ConvertAuthUserSetting(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CAuthUserSetting, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CAuthUserSetting) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CAuthUserSetting
            Dim objDest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CAuthUserSetting
            Dim objTemp As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CAuthUserSetting


            ' Converts only the auth user setting through the same three-hop chain and applies the
            ' same flag handling as ConvertItem, so a setting converted on its own matches one
            ' converted as part of a whole user.
            objTemp = V23toV30.UserAuth.CUser.ConvertAuthUserSetting(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CUser.ConvertAuthUserSetting(source, Nothing), Nothing)

            objDest = V30toV401.UserAuth.CUser.ConvertAuthUserSetting(objTemp, dest)
            ' Applied after the final hop, as in ConvertItem; source must not be Nothing here
            ' either, since its FunctionLimit is read directly.
            objDest.FunctionLimit.IsEnableAddressManualInput = source.FunctionLimit.IsEnableOther
            objDest.FunctionLimit.IsEnableScanToUsb = source.FunctionLimit.IsEnableOther
            Return objDest
        End Function
        '2017/08/07 3A-CON2 end BTS 1308 SOL重複項目不差分

        Public Shared Function ConvertTypeCounter(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CTypeCounter, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter
			Dim objDest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CTypeCounter
			Dim objTemp As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CTypeCounter
			' Type counters need no extra handling, so the result is exactly what the 3.0-to-4.01
			' counter converter returns for the caller's dest.
			objTemp = V23toV30.UserAuth.CUser.ConvertTypeCounter(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CUser.ConvertTypeCounter(source, Nothing), Nothing)
			objDest = V30toV401.UserAuth.CUser.ConvertTypeCounter(objTemp, dest)
			Return objDest
		End Function

		Public Shared Function ConvertSizeCounter(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CSizeCounter, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter) As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter
			Dim objDest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CSizeCounter
			Dim objTemp As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CSizeCounter
			' Same chain as the type counters, with the caller's dest reaching only the last hop.
			objTemp = V23toV30.UserAuth.CUser.ConvertSizeCounter(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CUser.ConvertSizeCounter(source, Nothing), Nothing)
			objDest = V30toV401.UserAuth.CUser.ConvertSizeCounter(objTemp, dest)
			Return objDest
		End Function
	End Class
End Namespace

Namespace V20toV40.Address
	'/ <summary>略称表用クラス</summary>
	Public Class CAbbr
		''' <summary>
		''' Address abbreviation conversion ends at version 4.0, not 4.01, so the final hop uses the
		''' V30toV40 converters and returns 4.0 types.
		''' </summary>
		Public Shared Function CreateCollection(ByVal sourceList As DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbrCollection) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbrCollection
			Dim destList As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbrCollection

			' The 2.0 list is converted to 2.3 and then to 3.0 in full before the 4.0 collection
			' is built.
			Dim wList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address.CAbbrCollection = V23toV30.Address.CAbbr.CreateCollection(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Address.CAbbr.CreateCollection(sourceList))
			destList = V30toV40.Address.CAbbr.CreateCollection(wList)

			Return destList
		End Function

		Public Shared Function MoveCollection(ByVal sourceList As DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbrCollection, ByRef destList As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbrCollection, ByVal intStartIndex As Integer) As Integer
			Dim ret As Integer

			Dim wList As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address.CAbbrCollection = V23toV30.Address.CAbbr.CreateCollection(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Address.CAbbr.CreateCollection(sourceList))
			' The return value comes straight from the 4.0 MoveCollection, and intStartIndex is
			' used only by that step.
			ret = V30toV40.Address.CAbbr.MoveCollection(wList, destList, intStartIndex)

			Return ret
		End Function

		Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.Address.CAbbr, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbr) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbr
			Dim objDest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Address.CAbbr
			Dim objTemp As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Address.CAbbr
			' The 2.0-to-2.3 conversion runs innermost and its result goes to the 2.3-to-3.0
			' conversion; both get Nothing as destination, so only the 4.0 step can reuse dest.
			objTemp = V23toV30.Address.CAbbr.ConvertItem(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Address.CAbbr.ConvertItem(source, Nothing), Nothing)
			objDest = V30toV40.Address.CAbbr.ConvertItem(objTemp, dest)
			Return objDest
		End Function
	End Class
End Namespace

Namespace V20toV40.Admin
	'/ <summary>フィルタリング設定</summary>
	Public Class CIPFiltering
		''' <summary>
		''' IP filtering settings follow the same three-hop chain, with the caller's dest reaching
		''' only the 3.0-to-4.0 step.
		''' </summary>
		Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.CIPFiltering, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Network.CIPFiltering) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Network.CIPFiltering
			Dim objDest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Network.CIPFiltering
			Dim objTemp As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network.CIPFiltering
			objTemp = V23toV30.Admin.CIPFiltering.ConvertItem(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Admin.CIPFiltering.ConvertItem(source, Nothing), Nothing)
			objDest = V30toV40.Admin.CIPFiltering.ConvertItem(objTemp, dest)
			Return objDest
		End Function

		''' <summary>
		''' Address range lists take no destination, so every hop, including the last, builds a new
		''' object and nothing supplied by the caller is modified.
		''' </summary>
		Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
			Dim objDest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
			Dim objTemp As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
			' Each ConvertList hop takes only the previous result, so the range data passes
			' through 2.3 and 3.0 forms before reaching 4.0.
			objTemp = V23toV30.Admin.CIPFiltering.ConvertList(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Admin.CIPFiltering.ConvertList(source))
			objDest = V30toV40.Admin.CIPFiltering.ConvertList(objTemp)
			Return objDest
		End Function
	End Class

	'/ <summary>閑散時間</summary>
	Public Class CWeeklyTimer
		''' <summary>
		''' Weekly timer settings are converted through the same chain, with dest passed only to the
		''' 3.0-to-4.0 converter.
		''' </summary>
		Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.CWeeklyTimer, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer
			Dim objDest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.CWeeklyTimer
			Dim objTemp As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.CWeeklyTimer
			objTemp = V23toV30.Admin.CWeeklyTimer.ConvertItem(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Admin.CWeeklyTimer.ConvertItem(source, Nothing), Nothing)
			objDest = V30toV40.Admin.CWeeklyTimer.ConvertItem(objTemp, dest)
			Return objDest
		End Function

		''' <summary>
		''' Weekly timer setting lists, like filtering ranges, are rebuilt at each hop with no
		''' destination to fill.
		''' </summary>
		Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
			Dim objDest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
			Dim objTemp As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
			objTemp = V23toV30.Admin.CWeeklyTimer.ConvertList(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Admin.CWeeklyTimer.ConvertList(source))
			objDest = V30toV40.Admin.CWeeklyTimer.ConvertList(objTemp)
			Return objDest
		End Function

		''' <summary>
		''' Lunch time settings are converted on their own, with the caller's dest passed only to
		''' the final 4.0 converter.
		''' </summary>
		Public Shared Function ConvertLunchTime(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.CLunchTime, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime
			Dim objDest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.CLunchTime
			Dim objTemp As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.CLunchTime
			objTemp = V23toV30.Admin.CWeeklyTimer.ConvertLunchTime(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Admin.CWeeklyTimer.ConvertLunchTime(source, Nothing), Nothing)
			objDest = V30toV40.Admin.CWeeklyTimer.ConvertLunchTime(objTemp, dest)
			Return objDest
		End Function

		''' <summary>
		''' Overtime settings use the same pattern as lunch time; the two earlier hops always
		''' receive Nothing as destination.
		''' </summary>
		Public Shared Function ConvertOverTime(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.COverTime, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime
			Dim objDest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.AdminSetting.Permanent.Parameter.COverTime
			Dim objTemp As DRADEVIO.bt.psa.v3.DataObjectV30.Device.AdminSetting.Permanent.Parameter.COverTime
			objTemp = V23toV30.Admin.CWeeklyTimer.ConvertOverTime(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Admin.CWeeklyTimer.ConvertOverTime(source, Nothing), Nothing)
			objDest = V30toV40.Admin.CWeeklyTimer.ConvertOverTime(objTemp, dest)
			Return objDest
		End Function
	End Class
End Namespace

Namespace V20toV40
	'/ <summary>デバイス設定 V2.0をV4.0に変換します</summary>
  Public Class CConvertDevice
    ''' <summary>
    ''' Device conversion does not chain through 2.3 and 3.0 here; the whole device is handed to the
    ''' fully qualified DeviceToV40 in one call.
    ''' </summary>
    Public Shared Function DeviceToV40(ByVal _Device As DRADEVIO.bt.psa.v2.DataObject.CDevice) As DRADEVIO.bt.psa.v4.DataObjectV40.CDevice
      '2017/08/07 3A-CON2 start BTS 1307 SOL項目不足
      Dim objDeviceV40 As DRADEVIO.bt.psa.v4.DataObjectV40.CDevice
      ' The result is returned as produced, with no field adjusted in this method.
      objDeviceV40 = DRADEVIO.bt.psa.v4.DataConvertV40.UnityToUnity.V20toV40.CConvertDevice.DeviceToV40(_Device)

      Return objDeviceV40
      '2017/08/07 3A-CON2 end BTS 1307 SOL項目不足
    End Function
    ''' <summary>
    ''' Device data is converted the same way as the whole device, by a single delegated call whose
    ''' result is returned unchanged.
    ''' </summary>
    Public Shared Function DataDataToV40(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.CDeviceData) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.CDeviceData
      '2017/08/07 3A-CON2 start BTS 1307 SOL項目不足
      Dim objDeviceDataV40 As DRADEVIO.bt.psa.v4.DataObjectV40.Device.CDeviceData
      objDeviceDataV40 = DRADEVIO.bt.psa.v4.DataConvertV40.UnityToUnity.V20toV40.CConvertDevice.DataDataToV40(source)
      Return objDeviceDataV40
      '2017/08/07 3A-CON2 end BTS 1307 SOL項目不足
    End Function
  End Class
End Namespace

Namespace V20toV40.Common
    'CCommonクラス
    Public Class CCommon
        '-----------------------------------------------------------------------------------
        ' メソッド名 GetEditFlag
        ' 機能概要 変更有り・無しの判定
        ' 引数 objEditFlag 設定の変更フラグ
        '-----------------------------------------------------------------------------------
        Public Shared Function GetEditFlag(ByVal objEditFlag As DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine.EEditFlag) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag
            ' Maps each listed 2.0 edit flag to the 4.0 member of the same name, e.g. Move becomes
            ' the 4.0 Move and New_ becomes the 4.0 New_.
            Dim objEditFlagDest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag
            ' A value matching none of these cases leaves objEditFlagDest at its default value
            ' (underlying zero), and that value is what gets returned.
            Select Case objEditFlag
                Case DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine.EEditFlag.Delete
                    objEditFlagDest = DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Delete
                Case DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine.EEditFlag.Nochange
                    objEditFlagDest = DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Nochange
                Case DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine.EEditFlag.Move
                    objEditFlagDest = DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Move
                Case DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine.EEditFlag.New_
                    objEditFlagDest = DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.New_
                Case DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine.EEditFlag.Update
                    objEditFlagDest = DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Update
                Case DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine.EEditFlag.Requested
                    objEditFlagDest = DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Requested
                Case DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine.EEditFlag.Arrival
                    objEditFlagDest = DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Arrival
            End Select
            ' The result is an enum value, so Nothing is never returned.
            Return objEditFlagDest
        End Function
    End Class
End Namespace

Namespace V20toV40.UserAuth
	'/ <summary>ユーザ認証情報用クラス</summary>
	Public Class CAuthSetting
        '2017/08/07 3A-CON2 start BTS 1308 SOL重複項目不差分
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CAuthSetting, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CAuthSetting) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CAuthSetting
            ' Authentication settings go through the same chain; only the 3.0-to-4.0 step receives
            ' the caller's dest.
            Dim objDest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CAuthSetting
            Dim objTemp As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CAuthSetting
            objTemp = V23toV30.UserAuth.CAuthSetting.ConvertItem(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CAuthSetting.ConvertItem(source, Nothing), Nothing)
            objDest = V30toV40.UserAuth.CAuthSetting.ConvertItem(objTemp, dest)
            Return objDest
        End Function
        '2017/08/07 3A-CON2 end  BTS 1308 SOL重複項目不差分
		Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
			' Unlike the other ConvertList methods, this one accepts a destination, but it passes
			' that destination only to the final hop.
			Dim objDest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
			Dim objTemp As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
			' Both intermediate hops get Nothing, so each builds its own domain info object before
			' the 4.0 step runs.
			objTemp = V23toV30.UserAuth.CAuthSetting.ConvertList(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.UserAuth.CAuthSetting.ConvertList(source, Nothing), Nothing)
            ' The returned object comes from the 3.0-to-4.0 converter; whether it is the caller's
            ' dest or a new instance is decided there.
            objDest = V30toV40.UserAuth.CAuthSetting.ConvertList(objTemp, dest)
            Return objDest
        End Function
    End Class
End Namespace
