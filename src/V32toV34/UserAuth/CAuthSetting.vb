' Converts V32 user-authentication settings into the V34 CAuthSetting model. ConvertItem walks the
' source section by section: common mode, auth mode with its server settings, track mode, and
' public-user settings. It copies plain values and turns V32 string flags into Booleans through
' CCommon.ChengeBoolean. For server authentication it uses the ConvertList overloads to build a
' 20-slot authentication-server list: slot 1 comes from the server setting, extra Active Directory
' domains follow, and blank placeholders fill the rest. Every real server entry passes through
' SetEditFlag, which turns a Bypass edit flag into Add.
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter
Namespace V32toV34.UserAuth
    Public Class CAuthSetting
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CAuthSetting, ByRef dest As v4.DataObjectV34.Device.UserAuth.CAuthSetting) As v4.DataObjectV34.Device.UserAuth.CAuthSetting
            ' Loop counter shared by the domain-list copy, the Active Directory server loop and
            ' the blank-slot fill; each loop resets it.
            Dim intIndex As Integer = 0
            ' dest is ByRef, so when the caller passes Nothing the new object is also written back
            ' to the caller's variable; an existing object is filled in place.
            If (dest Is Nothing) Then dest = New v4.DataObjectV34.Device.UserAuth.CAuthSetting()
            ' Holds the source auth type so the server-list build further down can tell whether
            ' server authentication is in use.
            Dim strAuthType As String
            ' Next free 1-based slot in AuthenticationServerInfoList. It starts at 1, becomes 2
            ' once slot 1 is filled, and grows by one for each Active Directory domain added.
            Dim intAuthGroupIndex As Integer
            Dim objAuthenticationServerInfo As CAuthenticationServerInfo
            'ﾕｰｻﾞｰ認証
            With dest
                ' 編集フラグ
                .EditFlag = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V32toV34.Common.CCommon.GetEditFlag(source.EditFlag)

                'ユーザー認証
                'ユーザー認証　共通モードID
                With .CommonMode
                    ' LimitAction is copied as is. The print and pull-scan flags below are V32
                    ' strings, so ChengeBoolean maps an empty value to False and otherwise applies
                    ' CBool, which throws on text it cannot read as a Boolean.
                    .LimitAction = source.CommonMode.LimitAction
                    '2013/08/26 MOD START (v.4.0.5.4)
                    .IsNoAuthPrintOn = v4.DataConvertV401.UnityToUnity.V32toV34.Common.CCommon.ChengeBoolean(source.CommonMode.NoAuthPrintOn)
                    .IsNoAuthPullScanOn = v4.DataConvertV401.UnityToUnity.V32toV34.Common.CCommon.ChengeBoolean(source.CommonMode.NoAuthPullScanOn)
                    '2013/08/26 MOD END (v.4.0.5.4)
                End With

                '認証モード
                With .AuthMode
                    strAuthType = source.AuthMode.AuthType
                    .AuthType = source.AuthMode.AuthType
                    '2013/08/26 MOD START (v.4.0.5.4)
                    .IsListOn = v4.DataConvertV401.UnityToUnity.V32toV34.Common.CCommon.ChengeBoolean(source.AuthMode.ListOn)
                    '2013/08/26 MOD END (v.4.0.5.4)
                    .AssignedAuthUser = source.AuthMode.AssignedAuthUser
                    '2013/08/26 MOD START (v.4.0.5.4)
                    .IsPublicUser = v4.DataConvertV401.UnityToUnity.V32toV34.Common.CCommon.ChengeBoolean(source.AuthMode.PublicUser)
                    .IsBoxAdmin = v4.DataConvertV401.UnityToUnity.V32toV34.Common.CCommon.ChengeBoolean(source.AuthMode.BoxAdmin)
                    '2013/08/26 MOD END (v.4.0.5.4)

                    With .ServerSetting
                        ' Each V32 function-limit string becomes a Boolean through ChengeBoolean.
                        ' IsEnableScanToUsb is taken straight from the source property of the same
                        ' name, with no conversion.
                        With .FunctionLimit
                            '1.0.0.2 ADD START
                            '2013/08/26 MOD START (v.4.0.5.4)
                            .IsEnablePrint = v4.DataConvertV401.UnityToUnity.V32toV34.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrint)
                            .IsEnableScan = v4.DataConvertV401.UnityToUnity.V32toV34.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableScan)
                            .IsEnableFaxSend = v4.DataConvertV401.UnityToUnity.V32toV34.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableFaxSend)
                            .IsEnableCopy = v4.DataConvertV401.UnityToUnity.V32toV34.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableCopy)
                            .IsEnablePrintSend = v4.DataConvertV401.UnityToUnity.V32toV34.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrintSend)
                            .IsEnableBox = v4.DataConvertV401.UnityToUnity.V32toV34.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableBox)
                            '2013/08/26 MOD END (v.4.0.5.4)
                            '1.0.0.2 ADD END
                            .IsEnableScanToUsb = source.AuthMode.ServerSetting.FunctionLimit.IsEnableScanToUsb
                        End With

                        ' ServerType, the domain, NDS and NTLM names and the password setting are
                        ' copied unchanged. The source ServerType also decides below which slot-1
                        ' entry is built.
                        .ServerType = source.AuthMode.ServerSetting.ServerType

                        .ActiveDirectoryDomain = source.AuthMode.ServerSetting.ActiveDirectoryDomain

                        .NtlmDomain = source.AuthMode.ServerSetting.NtlmDomain

                        .NdsTree = source.AuthMode.ServerSetting.NdsTree
                        .NdsContext = source.AuthMode.ServerSetting.NdsContext

                        .AuthenticationWithPassword = source.AuthMode.ServerSetting.AuthenticationWithPassword

                        .DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain

                        ' The domain list is replaced, not merged. Every source entry is copied
                        ' with no cap, each into a new object because Nothing is passed; only the
                        ' server list below is limited to 20 slots.
                        .ActiveDirectoryDomainInfoList = New CActiveDirectoryDomainInfoList
                        For intIndex = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                            .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(intIndex), Nothing))
                        Next

                        '認証サーバ登録情報配列　コレクション
                        intAuthGroupIndex = 1
                        ' This list is also replaced on each call, so any server entries already
                        ' in dest are dropped before the slots are rebuilt.
                        .AuthenticationServerInfoList = New CAuthenticationServerInfoList
                        ' Only the auth type "Server" builds real server entries. Any other auth
                        ' type, or any ServerType outside the three cases below, leaves the list
                        ' empty and intAuthGroupIndex at 1, so all 20 slots become blanks.
                        Select Case strAuthType
                            Case "Server" 'サーバー　認証モードであれば認証サーバリスト情報を作成する

                                Select Case source.AuthMode.ServerSetting.ServerType
                                    Case "ActiveDirectory" ' デフォルトClass/デフォルト認証サーバー情報/エントリー情報作成

                                        ' For Active Directory, DefaultServer takes the default
                                        ' domain name, whereas the Nds and Ntlm branches store the
                                        ' slot number "1".
                                        .DefaultServer = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain

                                        ' Slot 1 is built from the server setting itself with
                                        ' Index "1", and the domains follow from slot 2.
                                        .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                        intAuthGroupIndex = 2
                                        For intIndex = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                                            ' At most 19 domains are added, so together with slot
                                            ' 1 the list holds at most 20 server entries. For
                                            ' example, 25 domains add the first 19 (intIndex 0 to
                                            ' 18), intAuthGroupIndex ends at 21, and no blank
                                            ' slots follow. Each added entry keeps its source
                                            ' Index rather than its slot number.
                                            If intIndex < 19 Then
                                                .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(intIndex)))
                                                intAuthGroupIndex = intAuthGroupIndex + 1
                                            End If
                                        Next
                                    Case "Nds"
                                        ' デフォルトClass/デフォルト認証サーバー情報/エントリー情報作成

                                        .DefaultServer = "1"

                                        ' NDS keeps a single real entry at Index "1", which
                                        ' DefaultServer points to; slots 2 to 20 are then filled
                                        ' with blanks.
                                        .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                        intAuthGroupIndex = 2
                                    Case "Ntlm"
                                        ' デフォルトClass/デフォルト認証サーバー情報/エントリー情報作成

                                        .DefaultServer = "1"

                                        ' NTLM follows the same pattern as NDS: one real entry at
                                        ' Index "1", named by DefaultServer, then blanks for slots
                                        ' 2 to 20.
                                        .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                        intAuthGroupIndex = 2
                                End Select

                        End Select

                        ' Remaining slots up to 20 get blank entries whose Index is the slot
                        ' number. For example, Active Directory with 3 domain entries leaves
                        ' intAuthGroupIndex at 5, so slots 5 to 20 (16 entries) are added. A
                        ' non-Server auth type adds 20 blanks, "1" to "20". When the next slot is
                        ' beyond 20, nothing is added.
                        If (Not (intAuthGroupIndex) > 20) Then
                            'デフォルト点を残りから作成
                            For intIndex = intAuthGroupIndex To 20
                                ' Each placeholder is a new object with only Index set, so its
                                ' other fields keep whatever CAuthenticationServerInfo starts
                                ' with.
                                objAuthenticationServerInfo = New CAuthenticationServerInfo()

                                objAuthenticationServerInfo.Index = intIndex.ToString()

                                .AuthenticationServerInfoList.Add(objAuthenticationServerInfo)
                            Next
                        End If
                    End With
                End With

                '認証モード　（ホームフォルダーボックス共通）　トラックのタイプ
                With .TrackMode
                    ' The track type is copied unchanged from the source.
                    .TrackType = source.TrackMode.TrackType
                End With
                ' 公開ユーザー情報　コレクション
                With .PublicUserSetting
                    ' The public-user identity, password and track fields are plain copies; the
                    ' password is carried over as stored in the source. Only the flag properties
                    ' in the blocks below need string-to-Boolean conversion.
                    .AuthNo = source.PublicUserSetting.AuthNo
                    .UserType = source.PublicUserSetting.UserType

                    .Address = source.PublicUserSetting.Address
                    .UserName = source.PublicUserSetting.UserName
                    .OverWritePassword = source.PublicUserSetting.OverWritePassword
                    .Password = source.PublicUserSetting.Password
                    .TargetTrackType = source.PublicUserSetting.TargetTrackType
                    .TrackID = source.PublicUserSetting.TrackID
                    .TrackName = source.PublicUserSetting.TrackName

                    'ファンクション制限
                    With .FunctionLimit
                        '2013/08/26 MOD START (v.4.0.5.4)
                        .IsEnablePrint = v4.DataConvertV401.UnityToUnity.V32toV34.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrint)
                        .IsEnableScan = v4.DataConvertV401.UnityToUnity.V32toV34.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableScan)
                        .IsEnablePrintSend = v4.DataConvertV401.UnityToUnity.V32toV34.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrintSend)
                        .IsEnableCopy = v4.DataConvertV401.UnityToUnity.V32toV34.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableCopy)
                        .IsEnableFaxSend = v4.DataConvertV401.UnityToUnity.V32toV34.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableFaxSend)
                        .IsEnableBox = v4.DataConvertV401.UnityToUnity.V32toV34.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableBox)
                        '2013/08/26 MOD END (v.4.0.5.4)
                        .IsEnableScanToUsb = source.PublicUserSetting.FunctionLimit.IsEnableScanToUsb
                    End With
                    'ページ制限
                    'トータルプリント
                    With .TotalPrint
                        ' Limit values are copied as is, while each LimitOn, Print and Send string
                        ' goes through ChengeBoolean, so an empty V32 flag becomes False.
                        .Limit = source.PublicUserSetting.TotalPrint.Limit
                        '2013/08/26 MOD START (v.4.0.5.4)
                        .IsLimitOn = v4.DataConvertV401.UnityToUnity.V32toV34.Common.CCommon.ChengeBoolean(source.PublicUserSetting.TotalPrint.LimitOn)
                        '2013/08/26 MOD END (v.4.0.5.4)
                    End With
                    '白黒プリント制限
                    With .BwPrint
                        '2013/08/26 MOD START (v.4.0.5.4)
                        .IsLimitOn = v4.DataConvertV401.UnityToUnity.V32toV34.Common.CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.LimitOn)
                        .IsPrint = v4.DataConvertV401.UnityToUnity.V32toV34.Common.CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.Print)
                        '2013/08/26 MOD END (v.4.0.5.4)
                        .Limit = source.PublicUserSetting.BwPrint.Limit
                    End With
                    'カラー制限
                    With .ColorPrint
                        '2013/08/26 MOD START (v.4.0.5.4)
                        .IsLimitOn = v4.DataConvertV401.UnityToUnity.V32toV34.Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.LimitOn)
                        .IsPrint = v4.DataConvertV401.UnityToUnity.V32toV34.Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.Print)
                        '2013/08/26 MOD END (v.4.0.5.4)
                        .Limit = source.PublicUserSetting.ColorPrint.Limit
                    End With
                    'カラー送信
                    With .ColorSend
                        '2013/08/26 MOD START (v.4.0.5.4)
                        .IsSend = v4.DataConvertV401.UnityToUnity.V32toV34.Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorSend.Send)
                        '2013/08/26 MOD END (v.4.0.5.4)
                    End With
                End With
            End With
            ' Returns the same object that dest now refers to, so callers can use either the
            ' return value or the ByRef argument.
            Return dest
        End Function

        ''' <summary>
        ''' AD形式をV34に変換
        ''' </summary>
        ''' <param name="objV32ActiveDirectoryDomainInfo">Ver.3.2のデータ集合クラス</param>
        ''' <returns>Ver.3.4のデータ集合クラス</returns>
        Public Shared Function ConvertList(ByVal objV32ActiveDirectoryDomainInfo As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo, ByRef objV34ActiveDirectoryDomainInfo As CActiveDirectoryDomainInfo) As CActiveDirectoryDomainInfo
            ' Reuses the object passed in when there is one. ConvertItem always passes Nothing, so
            ' each domain entry gets a fresh V34 object.
            If (objV34ActiveDirectoryDomainInfo Is Nothing) Then
                objV34ActiveDirectoryDomainInfo = New v4.DataObjectV34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo()
            End If
            With objV34ActiveDirectoryDomainInfo
                ' Index, Entry and the domain name are copied unchanged, so Entry stays a string
                ' here. The overload further down instead turns it into IsEntryInfo through
                ' ChengeBoolean.
                .Index = objV32ActiveDirectoryDomainInfo.Index
                .Entry = objV32ActiveDirectoryDomainInfo.Entry
                .ActiveDirectoryDomain = objV32ActiveDirectoryDomainInfo.ActiveDirectoryDomain
            End With
            Return objV34ActiveDirectoryDomainInfo
        End Function

        ''' <summary>
        ''' サーバー設定項目をV34に変換
        ''' </summary>
        ''' <param name="objV30ServerSetting">Ver.3.2のデータ集合クラス</param>
        ''' <returns>Ver.3.4のデータ集合クラス</returns>
        Public Shared Function ConvertList(ByVal objV30ServerSetting As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CServerSetting) As CAuthenticationServerInfo
            ' Builds the slot-1 server entry from the server setting. Each known ServerType sets
            ' Index "1" and IsEntryInfo True, and stores its own identifying name as ServerName;
            ' an unknown type returns a new object with none of these fields set.
            Dim objAuthenticationServerInfo As CAuthenticationServerInfo = New CAuthenticationServerInfo()
            With objAuthenticationServerInfo
                Select Case objV30ServerSetting.ServerType
                    Case "ActiveDirectory" ' デフォルトClass/デフォルト認証サーバー情報/エントリー情報作成
                        .Index = "1"
                        .IsEntryInfo = True
                        .ServerName = objV30ServerSetting.ActiveDirectoryDomain
                        .ServerType = "ActiveDirectory"
                        ' For Active Directory the domain name goes both into ServerName and into
                        ' the nested ActiveDirectoryInfo.
                        .ActiveDirectoryInfo.ActiveDirectoryDomain = objV30ServerSetting.ActiveDirectoryDomain

                        ' EditFlag is a property passed ByRef, so Visual Basic copies it in and
                        ' writes the possibly changed value back after SetEditFlag returns.
                        SetEditFlag(.EditFlag)
                    Case "Nds"
                        ' デフォルトClass/デフォルト認証サーバー情報/エントリー情報作成
                        .Index = "1"
                        .IsEntryInfo = True
                        .ServerType = "Nds"
                        ' For NDS the tree name serves as ServerName, while the context is kept
                        ' only in NdsInfo.
                        .ServerName = objV30ServerSetting.NdsTree
                        .NdsInfo.NdsTree = objV30ServerSetting.NdsTree
                        .NdsInfo.NdsContext = objV30ServerSetting.NdsContext

                        SetEditFlag(.EditFlag)
                    Case "Ntlm"
                        ' デフォルトClass/デフォルト認証サーバー情報/エントリー情報作成
                        .Index = "1"
                        .IsEntryInfo = True
                        .ServerType = "Ntlm"
                        ' For NTLM the domain name fills both ServerName and NtlmInfo.
                        .ServerName = objV30ServerSetting.NtlmDomain
                        .NtlmInfo.NtlmDomain = objV30ServerSetting.NtlmDomain

                        SetEditFlag(.EditFlag)
                End Select
            End With

            Return objAuthenticationServerInfo
        End Function
        ''' <summary>
        ''' 認証サーバー情報については編集操作ができないため
        ''' </summary>
        Public Shared Function ConvertList(ByVal objV30ActiveDirectoryDomainInfo As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As CAuthenticationServerInfo
            ' Builds one extra Active Directory entry for slots 2 to 20 from a domain-list item.
            ' Its Index comes from the item, not from the slot it fills.
            Dim objAuthenticationServerInfo As CAuthenticationServerInfo = New CAuthenticationServerInfo()

            With objAuthenticationServerInfo
                .Index = objV30ActiveDirectoryDomainInfo.Index
                ' Entry is a V32 string, so an empty Entry gives IsEntryInfo False, whereas the
                ' slot-1 entry always gets True.
                .IsEntryInfo = v4.DataConvertV401.UnityToUnity.V32toV34.Common.CCommon.ChengeBoolean(objV30ActiveDirectoryDomainInfo.Entry)
                .ServerType = "ActiveDirectory"
                .ServerName = objV30ActiveDirectoryDomainInfo.ActiveDirectoryDomain
                .ActiveDirectoryInfo.ActiveDirectoryDomain = objV30ActiveDirectoryDomainInfo.ActiveDirectoryDomain

                SetEditFlag(.EditFlag)
            End With

            Return objAuthenticationServerInfo
        End Function

        ''' <summary>
        ''' 編集フラグをセット
        ''' </summary>
        ''' <remarks>Ver.3.2からVer.3.4 Proへの兼ね合い</remarks>
        Private Shared Sub SetEditFlag(ByRef enmEditFlag As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag)
            ' Only Bypass is changed, to Add; every other edit flag, including Add itself, is left
            ' as it was.
            Select Case enmEditFlag
                Case DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Bypass
                    enmEditFlag = DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Add
            End Select
        End Sub
    End Class
End Namespace
