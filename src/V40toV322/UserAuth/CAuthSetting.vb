' Copies a V40 authentication setting into a V322 CAuthSetting: common mode, authentication mode
' with its server-linkage settings, track mode, and public-user settings. Flags stored as strings
' in V40 become Booleans through CCommon.ChengeBoolean, and other values are copied as they are.
' ConvertItem also rebuilds the V322 authentication server list from the V40 auth type, server
' type and Active Directory domain list, using the ConvertList overloads. It then pads that list
' with numbered empty entries. SetEditFlag marks each server entry built by ConvertList as Add
' when its flag is still None.
Imports V32 = DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth
Imports V40 = DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth
Imports Common32 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV322.Common
Imports V34 = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common
Imports V401 = DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine
Imports V40P = DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common
Imports V322 = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine

Namespace V40toV322.UserAuth
    ''' <summary>
    ''' CAuthSettingクラスの変換処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CAuthSetting

        ''' <summary>
        ''' CAuthSettingクラスの編集メソッド
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns>CAuthSetting</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As V40.CAuthSetting, _
                                      ByRef dest As V32.CAuthSetting) As V32.CAuthSetting

            'Boolean 策: 値がNothingの場合、Falseにする

            '変換後のデータをNewする。
            If dest Is Nothing Then
                ' When the caller passes Nothing, a new instance is created and written back
                ' through the ByRef parameter. An existing dest is filled in place, so any member
                ' not assigned below keeps its earlier value. source and its nested objects are
                ' read without null checks.
                dest = New V32.CAuthSetting
            End If

            ' Inside the nested With blocks, a leading dot refers to the innermost dest member.
            ' source is always written out in full.
            With dest
                ''編集フラグをセットする
                .EditFlag = Common32.CCommon.GetEditFlag(source.EditFlag)

                '共通
                With .CommonMode
                    ' LimitAction is copied unchanged. The two flags are strings in V40, so an
                    ' empty string becomes False and text that is not a boolean throws.
                    .LimitAction = source.CommonMode.LimitAction
                    .IsNoAuthPrintOn = Common32.CCommon.ChengeBoolean(source.CommonMode.NoAuthPrintOn)
                    .IsNoAuthPullScanOn = Common32.CCommon.ChengeBoolean(source.CommonMode.NoAuthPullScanOn)
                End With

                '認証モード  変換必要
                Dim authType As String
                With .AuthMode
                    ' The auth type is kept in a local variable because the server-list step
                    ' further down, deep inside other With blocks, needs it. The list is only
                    ' built from the server settings when this value equals "Server".
                    authType = source.AuthMode.AuthType
                    .AuthType = source.AuthMode.AuthType
                    .IsListOn = Common32.CCommon.ChengeBoolean(source.AuthMode.ListOn)
                    .AssignedAuthUser = source.AuthMode.AssignedAuthUser
                    .IsPublicUser = Common32.CCommon.ChengeBoolean(source.AuthMode.PublicUser)
                    .IsBoxAdmin = Common32.CCommon.ChengeBoolean(source.AuthMode.BoxAdmin)

                    '認証モード.ｻｰﾊﾞ連携設定
                    With .ServerSetting
                        '認証モード.ｻｰﾊﾞ連携設定.機能制限  型変更あり
                        With .FunctionLimit
                            .IsEnablePrint = Common32.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrint)
                            .IsEnableScan = Common32.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableScan)
                            .IsEnableFaxSend = Common32.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableFaxSend)
                            .IsEnableCopy = Common32.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableCopy)
                            .IsEnablePrintSend = Common32.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrintSend)
                            .IsEnableBox = Common32.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableBox)
                            ' These two flags are already Booleans in V40, so they are assigned
                            ' directly without ChengeBoolean.
                            .IsEnableAddressManualInput = source.AuthMode.ServerSetting.FunctionLimit.IsEnableAddressManualInput
                            .IsEnableScanToUsb = source.AuthMode.ServerSetting.FunctionLimit.IsEnableScanToUsb
                        End With

                        '認証モード.ｻｰﾊﾞ連携設定.ｻｰﾊﾞ種別  変換必要
                        .ServerType = source.AuthMode.ServerSetting.ServerType

                        '変更なし
                        .ActiveDirectoryDomain = source.AuthMode.ServerSetting.ActiveDirectoryDomain
                        .NtlmDomain = source.AuthMode.ServerSetting.NtlmDomain
                        .NdsTree = source.AuthMode.ServerSetting.NdsTree
                        .NdsContext = source.AuthMode.ServerSetting.NdsContext
                        .AuthenticationWithPassword = source.AuthMode.ServerSetting.AuthenticationWithPassword
                        .DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain


                        '認証モード.ｻｰﾊﾞ連携設定.Active Directoryドメイン情報 新旧共に増えました
                        .ActiveDirectoryDomainInfoList = New V32.Parameter.CActiveDirectoryDomainInfoList
                        ' The domain list is replaced with a new one, and each V40 entry becomes a
                        ' new V322 domain info. An empty source list runs the loop zero times and
                        ' leaves the new list empty.
                        For index As Integer = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count() - 1
                            ' Passing Nothing as dest makes the two-argument ConvertList create a
                            ' fresh instance for every entry.
                            .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Item(index), Nothing))
                        Next

                        ' index2 is the next 1-based slot number for the padding loop below. It
                        ' stays 1 when no server entry is added, for example when the auth type is
                        ' not "Server" or the server type is not recognized.
                        Dim index2 As Integer = 1
                        Dim authNumberList As V32.Parameter.CAuthenticationServerInfo
                        ' The server list is always replaced, so any entries that dest held before
                        ' are dropped.
                        .AuthenticationServerInfoList = New V32.Parameter.CAuthenticationServerInfoList
                        If authType = "Server" Then

                            ' Server types other than the three listed add no entry and leave
                            ' DefaultServer as it was.
                            Select Case source.AuthMode.ServerSetting.ServerType
                                Case "ActiveDirectory"

                                    'DefaultActiveDirectoryDomainｺﾋﾟｰ
                                    .DefaultServer = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain


                                    '----------------------------------------------------------------------------------------------------------------------
                                    '#### 取得先Active Directoryドメインとして追加する指定のActive Directoryドメイン ####
                                    'ServerSettingコピー
                                    '(1)InfoListに認証ドメインを設定	ServerTypel=ActiveDirectoryで,Active Directoryドメインとして追加する指定のActive Directoryドメインをコピーする
                                    .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))

                                    '(2)InfoListのIndex=1以降にActiveDirectoryDomainInfoListの内容を設定
                                    index2 = 2
                                    ' Slot 1 holds the server-setting entry, so at most 19 domain
                                    ' entries follow it, keeping the list at 20 or fewer. With 25
                                    ' domains, only the first 19 are added, index2 reaches 21, and
                                    ' no padding is added.
                                    For index As Integer = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count() - 1
                                        If index < 19 Then
                                            ' The single-argument overload returns a
                                            ' CAuthenticationServerInfo whose Index comes from the
                                            ' source entry, not from index2.
                                            .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Item(index)))
                                            index2 = index2 + 1
                                        End If
                                    Next
                                    '再設定部分ここまで
                                    '-------------------------------------------------------------------------------------------------------------------------

                                Case "Nds"

                                    'AuthenticationServerInfoListにSettingコピー
                                    .DefaultServer = "1"
                                    ' Nds adds only the entry built from the server setting, in
                                    ' slot 1, so padding starts at 2.
                                    .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                    index2 = 2

                                Case "Ntlm"

                                    'AuthenticationServerInfoListにSettingコピー
                                    .DefaultServer = "1"
                                    ' Ntlm follows the same one-entry pattern as Nds.
                                    .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                    index2 = 2

                            End Select

                        End If
                        'AuthenticationServerInfoListに該当数に満たない部分をコピー
                        If index2 <= 20 Then
                            ' Each path ends with exactly 20 entries. With Active Directory and 3
                            ' domains there are 4 entries, index2 is 5, and padding adds entries
                            ' "5" to "20". When the auth type is not "Server", padding adds "1" to
                            ' "20". Padding entries only have Index set, and they do not pass
                            ' through SetEditFlag.
                            For index As Integer = index2 To 20
                                authNumberList = New V32.Parameter.CAuthenticationServerInfo
                                authNumberList.Index = index.ToString
                                .AuthenticationServerInfoList.Add(authNumberList)
                            Next
                        End If
                        '再設定部分ここまで
                    End With
                End With

                'トラック　変換必要 変更なし
                With .TrackMode
                    ' The track type is copied unchanged.
                    .TrackType = source.TrackMode.TrackType
                End With

                'パブリックユーザー 変更なし
                With .PublicUserSetting
                    ' The public user's plain values, including the password, are copied
                    ' unchanged.
                    .AuthNo = source.PublicUserSetting.AuthNo
                    .UserType = source.PublicUserSetting.UserType
                    .Address = source.PublicUserSetting.Address
                    .UserName = source.PublicUserSetting.UserName
                    .OverWritePassword = source.PublicUserSetting.OverWritePassword
                    .Password = source.PublicUserSetting.Password
                    .TargetTrackType = source.PublicUserSetting.TargetTrackType
                    .TrackID = source.PublicUserSetting.TrackID
                    .TrackName = source.PublicUserSetting.TrackName
                    'パブリックユーザー.機能制限  型変更あり
                    With .FunctionLimit
                        ' The function-limit flags are strings in V40, so they are converted. The
                        ' last two are already Booleans and are copied directly.
                        .IsEnablePrint = Common32.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrint)
                        .IsEnableScan = Common32.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableScan)
                        .IsEnablePrintSend = Common32.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrintSend)
                        .IsEnableCopy = Common32.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableCopy)
                        .IsEnableFaxSend = Common32.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableFaxSend)
                        .IsEnableBox = Common32.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableBox)
                        .IsEnableAddressManualInput = source.PublicUserSetting.FunctionLimit.IsEnableAddressManualInput
                        .IsEnableScanToUsb = source.PublicUserSetting.FunctionLimit.IsEnableScanToUsb
                    End With

                    'トータル 型変更
                    'パブリックユーザー.トータル
                    With .TotalPrint
                        ' The numeric Limit is copied unchanged, and only the on/off flag is
                        ' converted.
                        .Limit = source.PublicUserSetting.TotalPrint.Limit
                        .IsLimitOn = Common32.CCommon.ChengeBoolean(source.PublicUserSetting.TotalPrint.LimitOn)
                    End With

                    'ブラック 型変更
                    'パブリックユーザー.ブラック
                    With .BwPrint
                        ' The print-limit switch and the print permission are string flags
                        ' converted with ChengeBoolean, and Limit is copied unchanged. The color
                        ' block below follows the same pattern.
                        .IsLimitOn = Common32.CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.LimitOn)
                        .IsPrint = Common32.CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.Print)
                        .Limit = source.PublicUserSetting.BwPrint.Limit
                    End With
                    'カラープリント
                    'パブリックユーザー.カラー
                    With .ColorPrint
                        .IsLimitOn = Common32.CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.LimitOn)
                        .IsPrint = Common32.CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.Print)
                        .Limit = source.PublicUserSetting.ColorPrint.Limit
                    End With

                    '変更なし
                    'ｶﾗｰ送信
                    'パブリックユーザー.カラー送信
                    With .ColorSend
                        ' Only the Send flag exists for color send, and it is converted the same
                        ' way as the other flags.
                        .IsSend = Common32.CCommon.ChengeBoolean(source.PublicUserSetting.ColorSend.Send)
                    End With

                End With
            End With

            ' This is the same instance that the ByRef dest now points to.
            Return dest

        End Function
        ''' <summary>
        ''' ActiveDirectoryDomainInfoListの（4.10⇒3.2.2）用変換メソッド
        ''' </summary>
        ''' <param name="source">変換元</param>
        ''' <param name="dest">変換後</param>
        ''' <returns>変換後のインスタンス</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList(ByVal source As V40.Parameter.CActiveDirectoryDomainInfo, _
                                        ByRef dest As V32.Parameter.CActiveDirectoryDomainInfo) As V32.Parameter.CActiveDirectoryDomainInfo

            ' This follows the same ByRef pattern as ConvertItem: a missing dest is created and
            ' handed back to the caller.
            If dest Is Nothing Then
                dest = New V32.Parameter.CActiveDirectoryDomainInfo
            End If

            With dest
                '認証モード.ｻｰﾊﾞ連携設定.Active Directoryドメイン情報 新旧共に増えました
                .Index = source.Index
                .Entry = source.Entry
                .ActiveDirectoryDomain = source.ActiveDirectoryDomain
            End With

            Return dest
        End Function
        ''' <summary>
        ''' ServerSettingの（4.10⇒3.2.2）用変換メソッド
        ''' </summary>
        ''' <param name="source">変換元</param>
        ''' <returns>変換後のインスタンス</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList(ByVal source As V40.Parameter.CServerSetting) As V32.Parameter.CAuthenticationServerInfo

            Dim dest As V32.Parameter.CAuthenticationServerInfo = New V32.Parameter.CAuthenticationServerInfo

            With dest

                ' Each recognized type sets Index "1", IsEntryInfo True, and a server name taken
                ' from the field that matches the type. Any other type returns an entry holding
                ' only constructor values, with its edit flag not adjusted.
                Select Case source.ServerType
                    Case "ActiveDirectory"
                        .Index = "1"
                        .IsEntryInfo = True
                        .ServerName = source.ActiveDirectoryDomain
                        .ServerType = "ActiveDirectory"
                        .ActiveDirectoryInfo.ActiveDirectoryDomain = source.ActiveDirectoryDomain
                        ' This is passed ByRef. VB writes the new value back even if EditFlag is a
                        ' property.
                        SetEditFlag(.EditFlag)
                    Case "Nds"
                        .Index = "1"
                        .IsEntryInfo = True
                        .ServerType = "Nds"
                        .ServerName = source.NdsTree
                        .NdsInfo.NdsTree = source.NdsTree
                        .NdsInfo.NdsContext = source.NdsContext
                        SetEditFlag(.EditFlag)
                    Case "Ntlm"
                        .Index = "1"
                        .IsEntryInfo = True
                        .ServerType = "Ntlm"
                        .ServerName = source.NtlmDomain
                        .NtlmInfo.NtlmDomain = source.NtlmDomain
                        SetEditFlag(.EditFlag)
                End Select

            End With

            Return dest

        End Function
        ''' <summary>
        ''' ActiveDirectoryDomainInfoListの（4.10⇒3.2.2）用変換メソッド
        ''' </summary>
        ''' <param name="source">変換元</param>
        ''' <returns>変換後のインスタンス</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList(ByVal source As V40.Parameter.CActiveDirectoryDomainInfo) As V32.Parameter.CAuthenticationServerInfo

            Dim dest As V32.Parameter.CAuthenticationServerInfo = New V32.Parameter.CAuthenticationServerInfo

            With dest
                ' Index comes from the source entry. IsEntryInfo is derived from the Entry string,
                ' so an empty Entry gives False.
                .Index = source.Index
                .IsEntryInfo = Common32.CCommon.ChengeBoolean(source.Entry)
                .ServerType = "ActiveDirectory"
                .ServerName = source.ActiveDirectoryDomain
                .ActiveDirectoryInfo.ActiveDirectoryDomain = source.ActiveDirectoryDomain
                SetEditFlag(.EditFlag)

            End With

            Return dest

        End Function
        ''' <summary>
        ''' 編集状態
        ''' </summary>
        ''' <param name="enmEditFlag"></param>
        ''' <remarks></remarks>
        Private Shared Sub SetEditFlag(ByRef enmEditFlag As V322.EEditFlag)

            ' Only None is changed, and it becomes Add. Any other flag, for example Update or
            ' Remove, is left as it is.
            Select Case enmEditFlag
                Case V322.EEditFlag.None
                    enmEditFlag = V322.EEditFlag.Add
            End Select

        End Sub
    End Class
End Namespace
