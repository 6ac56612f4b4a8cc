' Converts v4.0 user-authentication settings to v4.01. ConvertItem walks the common, auth, server,
' track and public-user settings, copying plain values and turning string flags into Booleans with
' CCommon.ChengeBoolean. The ConvertList overloads turn the v4.0 server setting and each Active
' Directory domain entry into v4.01 entries, and SetEditFlag normalises the edit flag of each
' server entry. The authentication-server list always ends up with 20 entries: real ones first
' when the auth type is "Server", then numbered placeholders.
Namespace V40toV401.UserAuth
''' <summary>
''' [UnityオブジェクトV4.01]認証情報[v4.0]⇒[v4.01]変換
''' </summary>
''' <remarks></remarks>
Public Class CAuthSetting
    ''' <summary>
    ''' [UnityオブジェクトV4.01]認証情報[v4.0]⇒[v4.01]変換
    ''' </summary>
    ''' <param name="source">変換元</param>
    ''' <param name="dest">変換先</param>
    ''' <returns>認証情報[v4.01]への変換先</returns>
    ''' <remarks>認証情報[v4.0]を認証情報[v4.01]へ変換する</remarks>
    Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CAuthSetting, _
                                       ByRef dest As _
                                        DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CAuthSetting) As _
                                        DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CAuthSetting

        ' The single counter i is reused by the domain-copy loop, the capped domain loop and the
        ' padding loop.
        Dim i As Integer = 0
        Dim _sAuthType As String

        ' dest is ByRef, so a newly created object also becomes the caller's variable, and an
        ' existing object is filled in place.
        If dest Is Nothing Then
            ' NewしてConvert
            dest = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CAuthSetting
        End If

        ' メンバーをコピー
        With dest

            ' source and every sub-object read below (CommonMode, AuthMode, ServerSetting,
            ' FunctionLimit, TrackMode, PublicUserSetting and its parts) are dereferenced without
            ' checks, so each must be non-null.
            .EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)

            ' 共通
            With .CommonMode
                .LimitAction = source.CommonMode.LimitAction
                ' Empty or Nothing text becomes False, "True" becomes True, and unrecognised text
                ' throws.
                .IsNoAuthPrintOn = Common.CCommon.ChengeBoolean(source.CommonMode.NoAuthPrintOn)
                .IsNoAuthPullScanOn = Common.CCommon.ChengeBoolean(source.CommonMode.NoAuthPullScanOn)
            End With

            ' ユーザー認証
            With .AuthMode
                ' The auth type is kept in a local because, inside the nested With .ServerSetting
                ' block, leading-dot names resolve to ServerSetting and could not reach
                ' AuthMode.AuthType.
                _sAuthType = source.AuthMode.AuthType
                .AuthType = source.AuthMode.AuthType
                .IsListOn = Common.CCommon.ChengeBoolean(source.AuthMode.ListOn)
                .AssignedAuthUser = source.AuthMode.AssignedAuthUser
                .IsPublicUser = Common.CCommon.ChengeBoolean(source.AuthMode.PublicUser)
                .IsBoxAdmin = Common.CCommon.ChengeBoolean(source.AuthMode.BoxAdmin)
                'サーバ設定
                With .ServerSetting
                    'リミット機能設定
                    With .FunctionLimit
                        .IsEnablePrint = Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrint)
                        .IsEnableScan = Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableScan)
                        .IsEnableFaxSend = Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableFaxSend)
                        .IsEnableCopy = Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableCopy)
                        .IsEnablePrintSend = Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrintSend)
                        .IsEnableBox = Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableBox)
                        ' These two fields are copied as they are, without going through
                        ' ChengeBoolean.
                        .IsEnableScanToUsb = source.AuthMode.ServerSetting.FunctionLimit.IsEnableScanToUsb
                        .IsEnableAddressManualInput = source.AuthMode.ServerSetting.FunctionLimit.IsEnableAddressManualInput
                    End With 'リミット機能設定

                    ' サーバ種別
                    .ServerType = source.AuthMode.ServerSetting.ServerType
                    .ActiveDirectoryDomain = source.AuthMode.ServerSetting.ActiveDirectoryDomain
                    .NtlmDomain = source.AuthMode.ServerSetting.NtlmDomain
                    .NdsTree = source.AuthMode.ServerSetting.NdsTree
                    .NdsContext = source.AuthMode.ServerSetting.NdsContext
                    .AuthenticationWithPassword = source.AuthMode.ServerSetting.AuthenticationWithPassword
                    .DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain

                    ' ActiveDirectoryDomain
                    .ActiveDirectoryDomainInfoList = New DataObjectV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList
                    ' All source domains are copied with no cap, each into a new object because
                    ' dest is passed as Nothing. An empty source list gives an empty v4.01 list.
                    For i = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                        .ActiveDirectoryDomainInfoList.Add( _
                            ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(i), Nothing))
                    Next
                    ' EntryIndex is the next slot number to fill. It starts at 1, so with no real
                    ' entries the padding fills slots 1 to 20.
                    Dim EntryIndex As Integer = 1
                    .AuthenticationServerInfoList = New DataObjectV401.Device.UserAuth.Parameter. _
                                                        CAuthenticationServerInfoList
                    ' Only the "Server" auth type produces real entries. Any other type, or an
                    ' unrecognised ServerType, leaves EntryIndex at 1 and the list gets 20
                    ' placeholders.
                    If _sAuthType = "Server" Then
                        Select Case source.AuthMode.ServerSetting.ServerType
                            Case "ActiveDirectory"
                                ' For Active Directory the default server is the default domain
                                ' name, while Nds and Ntlm use "1", the index of their single
                                ' entry.
                                .DefaultServer = source.AuthMode.ServerSetting. _
                                                     DefaultActiveDirectoryDomain
                                ' Slot 1 is built from the server setting itself by the
                                ' CServerSetting overload of ConvertList.
                                .AuthenticationServerInfoList.Add( _
                                    ConvertList(source.AuthMode.ServerSetting))
                                EntryIndex = 2
                                For i = 0 To source.AuthMode.ServerSetting. _
                                                ActiveDirectoryDomainInfoList.Count - 1
                                    ' Extra domains are capped at 19, so with the slot-1 entry the
                                    ' list holds at most 20. For example, 25 domains add only the
                                    ' first 19, EntryIndex ends at 21 and no padding follows. With
                                    ' 3 domains, EntryIndex ends at 5 and slots 5 to 20 are
                                    ' padded.
                                    If i < 19 Then
                                        .AuthenticationServerInfoList.Add( _
                                            ConvertList( _
                                                source.AuthMode.ServerSetting. _
                                                    ActiveDirectoryDomainInfoList(i)))
                                        EntryIndex = EntryIndex + 1
                                    End If
                                Next
                            Case "Nds"
                                ' Nds and Ntlm add only the single slot-1 entry, so padding then
                                ' fills slots 2 to 20.
                                .DefaultServer = "1"
                                .AuthenticationServerInfoList.Add( _
                                    ConvertList(source.AuthMode.ServerSetting))
                                EntryIndex = 2
                            Case "Ntlm"
                                .DefaultServer = "1"
                                .AuthenticationServerInfoList.Add( _
                                    ConvertList(source.AuthMode.ServerSetting))
                                EntryIndex = 2
                        End Select
                    End If
                    Dim noDomainInfo As DataObjectV401.Device.UserAuth.Parameter. _
                                           CAuthenticationServerInfo
                    ' Pads with empty entries from EntryIndex through 20. For example, EntryIndex
                    ' 2 (Nds) adds slots 2 to 20, which makes 20 in all. When EntryIndex is more
                    ' than 20, nothing is added.
                    If EntryIndex <= 20 Then
                        For i = EntryIndex To 20
                            noDomainInfo = New DataObjectV401.Device.UserAuth.Parameter. _
                                               CAuthenticationServerInfo
                            ' A placeholder's Index is its slot number as text, and every other
                            ' field keeps its constructor value.
                            noDomainInfo.Index = i.ToString
                            .AuthenticationServerInfoList.Add(noDomainInfo)
                        Next
                    End If


                End With
            End With

            ' 部門管理
            With .TrackMode
                ' TrackType is the only track-mode field carried over.
                .TrackType = source.TrackMode.TrackType
            End With
            ' Public-user fields, the password included, are copied unchanged. Only the
            ' On/Print/Send/Enable flags in the blocks below are converted from strings.
            With .PublicUserSetting
                .AuthNo = source.PublicUserSetting.AuthNo
                .UserType = source.PublicUserSetting.UserType
                .Address = source.PublicUserSetting.Address
                .UserName = source.PublicUserSetting.UserName
                .OverWritePassword = source.PublicUserSetting.OverWritePassword
                .Password = source.PublicUserSetting.Password
                .TargetTrackType = source.PublicUserSetting.TargetTrackType
                .TrackID = source.PublicUserSetting.TrackID
                .TrackName = source.PublicUserSetting.TrackName
                .IconID = source.PublicUserSetting.IconID
                'リミット機能設定
                With .FunctionLimit
                    .IsEnablePrint = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrint)
                    .IsEnableScan = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableScan)
                    .IsEnablePrintSend = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrintSend)
                    .IsEnableCopy = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableCopy)
                    .IsEnableFaxSend = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableFaxSend)
                    .IsEnableBox = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableBox)
                    .IsEnableScanToUsb = source.PublicUserSetting.FunctionLimit.IsEnableScanToUsb
                    .IsEnableAddressManualInput = source.PublicUserSetting.FunctionLimit.IsEnableAddressManualInput
                End With
                'トータルプリント
                With .TotalPrint
                    ' The numeric limits are copied as they are, while each LimitOn string becomes
                    ' a Boolean.
                    .Limit = source.PublicUserSetting.TotalPrint.Limit
                    .IsLimitOn = Common.CCommon.ChengeBoolean(source.PublicUserSetting.TotalPrint.LimitOn)
                End With
                'モノクロプリント
                With .BwPrint
                    .IsLimitOn = Common.CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.LimitOn)
                    .IsPrint = Common.CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.Print)
                    .Limit = source.PublicUserSetting.BwPrint.Limit
                End With
                'カラープリント
                With .ColorPrint
                    .IsLimitOn = Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.LimitOn)
                    .IsPrint = Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.Print)
                    .Limit = source.PublicUserSetting.ColorPrint.Limit
                End With
                'カラー送信
                With .ColorSend
                    ' An empty or Nothing Send string turns colour sending off.
                    .IsSend = Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorSend.Send)
                End With
            End With

        End With

        ' The returned object is the same instance the caller's ByRef dest now holds.
        Return dest

    End Function

    ''' <summary>
    ''' [UnityオブジェクトV4.01]ActiveDirectory登録情報[v4.0]⇒[v4.01]変換
    ''' </summary>
    ''' <param name="source">変換元</param>
    ''' <param name="dest">変換先</param>
    ''' <returns>変換後[v4.01]へ変換する</returns>
    ''' <remarks>ActiveDirectory登録情報[v4.0]をActiveDirectory登録情報[v4.01]へ変換する</remarks>
    Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo, _
                                       ByRef dest As _
                                        DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter. _
                                        CActiveDirectoryDomainInfo) As _
                                        DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter. _
                                        CActiveDirectoryDomainInfo
        ' This follows the same ByRef pattern as ConvertItem: Nothing makes a new object, and the
        ' caller's variable receives it.
        If dest Is Nothing Then
            ' NewしてConvert
            dest = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter. _
                       CActiveDirectoryDomainInfo
        End If

        With dest
            ' Index and Entry are copied unconverted, unlike the one-argument overload, which
            ' turns Entry into IsEntryInfo.
            .Index = source.Index
            .Entry = source.Entry
            .ActiveDirectoryDomain = source.ActiveDirectoryDomain
        End With

        Return dest

    End Function

    ''' <summary>
    ''' Builds the slot-1 server entry from the server setting. ServerType decides which source
    ''' field becomes ServerName and which sub-info object is filled.
    ''' </summary>
    Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV40.Device. _
                                    UserAuth.Parameter.CServerSetting) As DRADEVIO.bt.psa.v4. _
                                    DataObjectV401.Device.UserAuth.Parameter.CAuthenticationServerInfo
        Dim authenticationServerInfo As New DataObjectV401.Device.UserAuth.Parameter. _
                                             CAuthenticationServerInfo
        With authenticationServerInfo
            ' Any other ServerType returns an entry holding only constructor values, with no Index
            ' set. ConvertItem calls this only inside the three matching cases.
            Select Case source.ServerType
                Case "ActiveDirectory"
                    .Index = "1"
                    .IsEntryInfo = True
                    .ServerName = source.ActiveDirectoryDomain
                    .ServerType = "ActiveDirectory"
                    .ActiveDirectoryInfo.ActiveDirectoryDomain = source.ActiveDirectoryDomain
                    ' VB passes a property ByRef by copying it in and writing it back, so
                    ' SetEditFlag's change reaches the new entry's EditFlag.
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


        Return authenticationServerInfo

    End Function

    ''' <summary>
    ''' Converts one extra Active Directory domain into a server entry. The server type is fixed to
    ''' "ActiveDirectory", and the domain name fills both ServerName and ActiveDirectoryInfo.
    ''' </summary>
    Public Shared Function ConvertList( _
        ByVal source As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter. _
                        CActiveDirectoryDomainInfo) As DRADEVIO.bt.psa.v4.DataObjectV401. _
                                                                Device. _
                                                                UserAuth.Parameter. _
                                                                CAuthenticationServerInfo
        Dim authenticationServerInfo As New DataObjectV401.Device.UserAuth.Parameter. _
                                             CAuthenticationServerInfo
        With authenticationServerInfo
            ' Index comes from the source rather than from EntryIndex, so the numbering of these
            ' entries follows the source data.
            .Index = source.Index
            ' ChengeBoolean maps empty Entry text to False.
            .IsEntryInfo = Common.CCommon.ChengeBoolean(source.Entry)
            .ServerType = "ActiveDirectory"
            .ServerName = source.ActiveDirectoryDomain
            .ActiveDirectoryInfo.ActiveDirectoryDomain = source.ActiveDirectoryDomain
            SetEditFlag(.EditFlag)
        End With

        Return authenticationServerInfo


    End Function

    ''' <summary>
    ''' Turns DeviceOnly into None and leaves every other value unchanged; for example, Add stays
    ''' Add.
    ''' </summary>
    Private Shared Sub SetEditFlag(ByRef enmEditFlag As DataObjectV401.Device. _
                                                              Common.CEnumDefine.EEditFlag)

        Select Case enmEditFlag
            Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.DeviceOnly
                enmEditFlag = DataObjectV401.Device.Common.CEnumDefine.EEditFlag.None
        End Select

    End Sub


End Class
End Namespace
