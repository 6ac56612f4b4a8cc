' Converts a V30 user-authentication setting into its V40 form. ConvertItem walks the sections in
' order (common mode, auth mode with its server settings, track mode, public user) and copies
' values, passing the "0"/"1" string flags through CCommon.ChengeBoolean. The ConvertList
' overloads build the pieces it needs: per-domain entries and authentication-server entries. The
' server list is always filled out to Index 20 with blank padding entries. SetEditFlag runs on
' every server entry the overloads build and replaces a Disable flag with Delete.
Namespace V30toV40.UserAuth

	''' <summary>
	''' v3.0 1.08 to v4.0 データ変換 CAuthSetting用クラス
	''' </summary>
	''' <remarks></remarks>
	Public Class CAuthSetting

#Region "=== ConvertItem ===" '===================================================

		''' <summary>
		''' CAuthSettingオブジェクトの内容をコピー
		''' </summary>
		''' <param name="source">コピー元のオブジェクト</param>
		''' <param name="dest">コピー先のオブジェクト</param>
		''' <returns>コピー先のオブジェクトのアドレス</returns>
		''' <remarks></remarks>
		Public Shared Function ConvertItem _
		( _
			ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CAuthSetting, _
			ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CAuthSetting _
		) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CAuthSetting

			Dim index As Integer = 0
			'認証方法記録(認証方式がServer or Public)
			Dim index2 As Integer
			' Keeps the V30 AuthType so that the server-list branch, nested deep inside the
			' ServerSetting With block, can test it later.
			Dim strAuthType As String
			Dim objAuthenticationServerInfo As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CAuthenticationServerInfo

			' dest is ByRef, so when the caller passes Nothing, the caller's variable also
			' receives the new object. An existing object is updated in place.
			If dest Is Nothing Then
				dest = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CAuthSetting
			End If

			With dest

				' Unlisted V30 flags come back as the V40 enum's default value.
				.EditFlag = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Common.CCommon.GetEditFlag(source.EditFlag)

				' -- CCommonMode --
				With .CommonMode

					.LimitAction = source.CommonMode.LimitAction
					' Empty or Nothing strings become False; otherwise "0" and "1" become False
					' and True.
					.IsNoAuthPrintOn = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Common.CCommon.ChengeBoolean(source.CommonMode.NoAuthPrintOn)
					.IsNoAuthPullScanOn = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Common.CCommon.ChengeBoolean(source.CommonMode.NoAuthPullScanOn)


				End With

				' -- CAuthMode --
				With .AuthMode
					strAuthType = source.AuthMode.AuthType
					' AuthType is copied as the raw string; the same value is tested against
					' "Server" further down.
					.AuthType = source.AuthMode.AuthType
					.IsListOn = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Common.CCommon.ChengeBoolean(source.AuthMode.ListOn)
					.AssignedAuthUser = source.AuthMode.AssignedAuthUser
					.IsPublicUser = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Common.CCommon.ChengeBoolean(source.AuthMode.PublicUser)
					.IsBoxAdmin = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Common.CCommon.ChengeBoolean(source.AuthMode.BoxAdmin)
					' -- CServerSetting --
					With .ServerSetting

						' -- CFunctionLimit --
						With .FunctionLimit
							.IsEnablePrint = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrint)
							.IsEnableScan = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableScan)
							.IsEnableFaxSend = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableFaxSend)
							.IsEnableCopy = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableCopy)
							.IsEnablePrintSend = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrintSend)
							.IsEnableBox = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableBox)

						End With

						.ServerType = source.AuthMode.ServerSetting.ServerType
						.ActiveDirectoryDomain = source.AuthMode.ServerSetting.ActiveDirectoryDomain  ' v4.6.0 Add
						.NtlmDomain = source.AuthMode.ServerSetting.NtlmDomain
						.NdsTree = source.AuthMode.ServerSetting.NdsTree
						.NdsContext = source.AuthMode.ServerSetting.NdsContext
						.AuthenticationWithPassword = source.AuthMode.ServerSetting.AuthenticationWithPassword
						.DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain

						' ActiveDirectoryDomainInfoList (v4.5新機能)にデータをコピーする
						.ActiveDirectoryDomainInfoList = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList
						' A new list replaces whatever dest already held, so converting into a
						' reused dest does not collect duplicates. Every source domain is copied
						' here, with no cap, unlike the server list below.
						For index = 0 To (source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1)
							' Passing Nothing makes ConvertList create a new V40 entry for each
							' domain, so no entry is shared with the source.
							.ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(index), Nothing))
						Next

						' index2 is the Index number at which blank padding starts. It stays 1
						' when no real server entry is added.
						index2 = 1

						' -- Authentication Setver --	
						.AuthenticationServerInfoList = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CAuthenticationServerInfoList

						Dim strSeverType As String
						' Only AuthType "Server" adds real server entries. For any other value,
						' index2 stays 1 and the list receives 20 blank entries.
						If strAuthType = "Server" Then
							strSeverType = source.AuthMode.ServerSetting.ServerType
							If strSeverType = "ActiveDirectory" Then

								'デフォルトサーバーの情報
								.DefaultServer = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain  ' v4.6.0 Update defalut domain id

								' The default server entry is built from ServerSetting itself and
								' always carries Index "1".
								.AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))

								'デフォルトサーバーで配列を使っているため、そこを抜かしてコピー
								index2 = 2

								For index = 0 To (source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1)
									' Keeping at most 19 domains means that, together with the
									' default entry, there are never more than 20 real entries.
									' Example: 3 domains give index2 = 2 + 3 = 5, and padding then
									' adds Index 5 to 20. With 19 or more domains, index2 reaches
									' 21 and no padding is added.
									If index < 19 Then
										.AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(index)))
										' The domain entries keep the Index read from source;
										' index2 only counts them to decide where padding begins.
										index2 = index2 + 1
									End If
								Next

							ElseIf strSeverType = "Nds" Then

								'デフォルトサーバーの情報
								.DefaultServer = "1"
								' Nds and Ntlm add a single entry with Index "1", so index2
								' becomes 2 and padding covers Index 2 to 20, which is 19 blank
								' entries.
								.AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
								index2 = index2 + 1

							ElseIf strSeverType = "Ntlm" Then

								'デフォルトサーバーの情報
								.DefaultServer = "1"
								.AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
								index2 = index2 + 1

							End If
						End If

						' 空いている情報作成
						If index2 <= 20 Then
							' Each padding entry has only its Index set and every other field left
							' at constructor defaults. Example: with no real server entries, Index
							' 1 to 20 are all blank.
							For index = index2 To 20
								objAuthenticationServerInfo = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CAuthenticationServerInfo
								' Index is stored as a string such as "7".
								objAuthenticationServerInfo.Index = index.ToString
								.AuthenticationServerInfoList.Add(objAuthenticationServerInfo)
							Next
						End If

					End With

				End With

				' -- CTrackMode --
				With .TrackMode
					' The track type is copied unconverted.
					.TrackType = source.TrackMode.TrackType
				End With

				' -- CAuthUserSetting --
				With .PublicUserSetting

					' Public user fields, including the password values, are copied as they stand,
					' with no conversion.
					.AuthNo = source.PublicUserSetting.AuthNo
					.UserType = source.PublicUserSetting.UserType
					.Address = source.PublicUserSetting.Address
					.UserName = source.PublicUserSetting.UserName
					.OverWritePassword = source.PublicUserSetting.OverWritePassword
					.Password = source.PublicUserSetting.Password
					.TargetTrackType = source.PublicUserSetting.TargetTrackType
					.TrackID = source.PublicUserSetting.TrackID
					.TrackName = source.PublicUserSetting.TrackName
					' 機能制限
					With .FunctionLimit
						' Each function-limit string flag becomes a V40 Boolean.
						.IsEnablePrint = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrint)
						.IsEnableScan = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableScan)
						.IsEnablePrintSend = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrintSend)
						.IsEnableCopy = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableCopy)
						.IsEnableFaxSend = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableFaxSend)
						.IsEnableBox = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableBox)
					End With

					' トータルプリント
					With .TotalPrint
						' Limit is copied unconverted, while only LimitOn passes through
						' ChengeBoolean.
						.Limit = source.PublicUserSetting.TotalPrint.Limit
						.IsLimitOn = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Common.CCommon.ChengeBoolean(source.PublicUserSetting.TotalPrint.LimitOn)
					End With
					' モノクロプリント
					With .BwPrint
						.IsLimitOn = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Common.CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.LimitOn)
						.IsPrint = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Common.CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.Print)
						.Limit = source.PublicUserSetting.BwPrint.Limit
					End With
					' カラープリント
					With .ColorPrint
						.IsLimitOn = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.LimitOn)
						.IsPrint = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.Print)
						.Limit = source.PublicUserSetting.ColorPrint.Limit

					End With

					' カラー送信
					With .ColorSend
						' Only the Send flag is carried into the V40 color-send section.
						.IsSend = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorSend.Send)
					End With

				End With

			End With

			' Returns the same object that the caller's dest variable now refers to.
			Return dest

		End Function

#End Region

#Region "=== ConvertList ===" '===================================================

		''' <summary>
		''' CActiveDirectoryDomainInfoオブジェクトの内容をコピー
		''' </summary>
		''' <param name="objV30ActiveDirectoryDomainInfo">コピー元のオブジェクト</param>
		''' <param name="objV40ActiveDirectoryDomainInfo">コピー先のオブジェクト</param>
		''' <returns>コピー先のオブジェクトのアドレス</returns>
		''' <remarks></remarks>
		Public Shared Function ConvertList _
		( _
		   ByVal objV30ActiveDirectoryDomainInfo As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo, _
		   ByRef objV40ActiveDirectoryDomainInfo As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo _
		) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

			' The parameter is ByRef, so the caller's variable gets the new object. ConvertItem
			' passes Nothing and uses the return value.
			If objV40ActiveDirectoryDomainInfo Is Nothing Then
				objV40ActiveDirectoryDomainInfo = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
			End If

			With objV40ActiveDirectoryDomainInfo
				' Index, Entry and domain are copied without conversion. The server-info overload
				' below, by contrast, turns Entry into a Boolean.
				.Index = objV30ActiveDirectoryDomainInfo.Index
				.Entry = objV30ActiveDirectoryDomainInfo.Entry
				.ActiveDirectoryDomain = objV30ActiveDirectoryDomainInfo.ActiveDirectoryDomain
			End With

			Return objV40ActiveDirectoryDomainInfo

		End Function

		''' <summary>
		''' CServerSettingオブジェクトの内容を認証サーバー情報にコピー
		''' </summary>
		''' <param name="objV30ServerSetting">コピー元のオブジェクト</param>
		''' <returns>コピー先のオブジェクトのアドレス</returns>
		''' <remarks></remarks>
		Public Shared Function ConvertList _
		( _
			ByVal objV30ServerSetting As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CServerSetting _
		) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CAuthenticationServerInfo

			Dim objAuthenticationServerInfo As New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CAuthenticationServerInfo

			With objAuthenticationServerInfo

				' ConvertItem calls this only for the three handled server types; any other type
				' gets back an entry with constructor defaults.
				Select Case objV30ServerSetting.ServerType
					Case "ActiveDirectory"
						' The default server is always Index "1" and always marked as an entry,
						' whatever the source holds.
						.Index = "1"
						.IsEntryInfo = True
						.ServerName = objV30ServerSetting.ActiveDirectoryDomain
						.ServerType = "ActiveDirectory"
						.ActiveDirectoryInfo.ActiveDirectoryDomain = objV30ServerSetting.ActiveDirectoryDomain
						' V30からV40への変換時は編集フラグはDelete-Entryの時は対象から外すことにする
						' V40の扱いは変換処理を行うだけの役割となっているから
						SetEditFlag(.EditFlag)

					Case "Nds"
						.Index = "1"
						.IsEntryInfo = True
						.ServerType = "Nds"
						' For Nds, the tree name also serves as the server name.
						.ServerName = objV30ServerSetting.NdsTree
						.NdsInfo.NdsTree = objV30ServerSetting.NdsTree
						.NdsInfo.NdsContext = objV30ServerSetting.NdsContext
						' V30からV40への変換時は編集フラグはDelete-Entryの時は対象から外すことにする
						' V40の扱いは変換処理を行うだけの役割となっているから
						SetEditFlag(.EditFlag)

					Case "Ntlm"
						.Index = "1"
						.IsEntryInfo = True
						.ServerType = "Ntlm"
						' For Ntlm, the domain also serves as the server name.
						.ServerName = objV30ServerSetting.NtlmDomain
						.NtlmInfo.NtlmDomain = objV30ServerSetting.NtlmDomain
						' V30からV40への変換時は編集フラグはDelete-Entryの時は対象から外すことにする
						' V40の扱いは変換処理を行うだけの役割となっているから
						SetEditFlag(.EditFlag)
				End Select
			End With

			Return objAuthenticationServerInfo

		End Function

		''' <summary>
		''' CActiveDirectoryDomainInfoオブジェクトの内容を認証サーバー情報にコピー
		''' </summary>
		''' <param name="objV30ActiveDirectoryDomainInfo">コピー元のオブジェクト</param>
		''' <returns>コピー先のオブジェクトのアドレス</returns>
		''' <remarks></remarks>
		Public Shared Function ConvertList _
		( _
			ByVal objV30ActiveDirectoryDomainInfo As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo _
		) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CAuthenticationServerInfo

			Dim objAuthenticationServerInfo As New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CAuthenticationServerInfo

			With objAuthenticationServerInfo
				' The Index comes from source, so domain entries keep their V30 numbering rather
				' than a position in the list.
				.Index = objV30ActiveDirectoryDomainInfo.Index
				' "1" marks the domain as entered; "0", empty or Nothing gives False.
				.IsEntryInfo = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV40.Common.CCommon.ChengeBoolean(objV30ActiveDirectoryDomainInfo.Entry)
				.ServerType = "ActiveDirectory"
				.ServerName = objV30ActiveDirectoryDomainInfo.ActiveDirectoryDomain
				.ActiveDirectoryInfo.ActiveDirectoryDomain = objV30ActiveDirectoryDomainInfo.ActiveDirectoryDomain

				' V30からV40への変換時は編集フラグはDelete-Entryの時は対象から外すことにする
				' V40の扱いは変換処理を行うだけの役割となっているから
				SetEditFlag(.EditFlag)

			End With

			Return objAuthenticationServerInfo

		End Function

		''' <summary>
		''' 編集フラグがDisableの場合はDeleteに置き換える
		''' </summary>
		''' <param name="enmEditFlag">変換する編集フラグ</param>
		''' <remarks></remarks>
		Private Shared Sub SetEditFlag(ByRef enmEditFlag As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag)

			' Only Disable is rewritten, to Delete; every other value is left unchanged. The
			' callers pass the EditFlag of a freshly built entry, and a ByRef property argument is
			' written back after the call, so the change reaches the object.
			Select Case enmEditFlag
				Case DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Disable
					' ver4.0ではDisableというフラグが廃止されたため消去へのマッピング
					enmEditFlag = DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Delete

			End Select
		End Sub

#End Region

	End Class

End Namespace
