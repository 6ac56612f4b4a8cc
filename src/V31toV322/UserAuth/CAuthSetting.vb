' Converts a user authentication setting from the V31 data model into the V322 model. ConvertItem
' walks the whole source tree: it copies plain values, turns flag values into booleans through
' Common.CCommon.ChengeBoolean, and rebuilds the two server lists. It hands each list entry to one
' of the ConvertList overloads. The overloads that build authentication server entries pass each
' new entry's edit flag through SetEditFlag. Every member is Shared and keeps no state; the only
' objects written are the new ones and any dest passed ByRef.
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v4.DataConvertV322.UnityToUnity.V31toV322

Namespace V31toV322.UserAuth
    ''' <summary>
    ''' Holds stateless converters for the authentication setting and its server lists.
    ''' </summary>
    Public Class CAuthSetting

#Region "Public Function"
        ''' <summary>
        ''' If dest is Nothing a new object is created and assigned back through ByRef, so the
        ''' caller's variable and the return value are the same instance. Source and all its nested
        ''' parts are read without Nothing checks, so each must be present.
        ''' </summary>
        Public Overloads Shared Function ConvertItem(ByVal source As DataObjectV31.Device.UserAuth.CAuthSetting, ByRef dest As DataObjectV322.Device.UserAuth.CAuthSetting) As DataObjectV322.Device.UserAuth.CAuthSetting
            ' Loop counter for copying the Active Directory domain list.
            Dim cnt As Integer = 0
            If dest Is Nothing Then
                dest = New DataObjectV322.Device.UserAuth.CAuthSetting
            End If
            With dest
                '編集フラグ,設定対象(2005/1/19)
                .EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)
                ' 認証の共通設定
                With .CommonMode
                    .LimitAction = source.CommonMode.LimitAction
                    .IsNoAuthPrintOn = Common.CCommon.ChengeBoolean(source.CommonMode.NoAuthPrintOn)
                    .IsNoAuthPullScanOn = Common.CCommon.ChengeBoolean(source.CommonMode.NoAuthPullScanOn)
                End With
                '認証デバイス情報
                Dim AuthType As String = ""
                With .AuthMode
                    AuthType = source.AuthMode.AuthType
                    .AuthType = source.AuthMode.AuthType
                    .IsListOn = Common.CCommon.ChengeBoolean(source.AuthMode.ListOn)
                    .AssignedAuthUser = source.AuthMode.AssignedAuthUser
                    .IsPublicUser = Common.CCommon.ChengeBoolean(source.AuthMode.PublicUser)
                    .IsBoxAdmin = Common.CCommon.ChengeBoolean(source.AuthMode.BoxAdmin)
                    With .ServerSetting
                        With .FunctionLimit
                            .IsEnablePrint = Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrint)
                            .IsEnableScan = Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableScan)
                            .IsEnableFaxSend = Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableFaxSend)
                            .IsEnableCopy = Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableCopy)
                            .IsEnablePrintSend = Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrintSend)
                            .IsEnableBox = Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableBox)
                        End With
                        .ServerType = source.AuthMode.ServerSetting.ServerType
                        .ActiveDirectoryDomain = source.AuthMode.ServerSetting.ActiveDirectoryDomain
                        .NtlmDomain = source.AuthMode.ServerSetting.NtlmDomain
                        .NdsTree = source.AuthMode.ServerSetting.NdsTree
                        .NdsContext = source.AuthMode.ServerSetting.NdsContext
                        .AuthenticationWithPassword = source.AuthMode.ServerSetting.AuthenticationWithPassword
                        .DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain

                        ' A new list replaces whatever dest held, so a reused dest does not keep
                        ' old entries. Each domain is converted with Nothing as dest, so every
                        ' entry is a fresh object.
                        .ActiveDirectoryDomainInfoList = New DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList
                        For cnt = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                            .ActiveDirectoryDomainInfoList.Add(CAuthSetting.ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(cnt), Nothing))
                        Next
                        ' nextIndex is the first server index not yet filled. It stays 1 when no
                        ' server entry is added, which happens when the auth type is not "Server"
                        ' or the server type matches no case; padding then fills indices 1 through
                        ' 20.
                        Dim nextIndex As Integer = 1
                        Dim i As Integer
                        '認証サーバーリストの値をセット(2007/05/31)
                        .AuthenticationServerInfoList = New DataObjectV322.Device.UserAuth.Parameter.CAuthenticationServerInfoList
                        ' Only server authentication produces real server entries; any other auth
                        ' type leaves the list to padding alone.
                        If AuthType = "Server" Then
                            Select Case source.AuthMode.ServerSetting.ServerType
                                'Active Directoryの場合
                                Case "ActiveDirectory"
                                    ' The default server is taken from the default domain value.
                                    ' Entry 1 is the primary domain, and the domain list entries
                                    ' follow it.
                                    .DefaultServer = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain
                                    .AuthenticationServerInfoList.Add(CAuthSetting.ConvertList(source.AuthMode.ServerSetting))
                                    nextIndex = 2
                                    ' Only the first 19 domain entries are added, which with entry
                                    ' 1 caps the list at 20; the loop still runs over the rest
                                    ' without adding them. With 3 domains nextIndex ends at 5 and
                                    ' padding adds 5 to 20, giving 20 entries. With 25 domains
                                    ' nextIndex ends at 21 and no padding is added.
                                    For i = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                                        '最大19まで
                                        If i < 19 Then
                                            ' Added entries keep the Index values copied from the
                                            ' source, while nextIndex only counts them.
                                            .AuthenticationServerInfoList.Add(CAuthSetting.ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(i)))
                                            nextIndex += 1
                                        End If
                                    Next
                                    'Ndsの場合
                                Case "Nds"
                                    ' NDS has a single server, so the default is index "1" and
                                    ' padding starts at 2.
                                    .DefaultServer = "1"
                                    .AuthenticationServerInfoList.Add(CAuthSetting.ConvertList(source.AuthMode.ServerSetting))
                                    nextIndex = 2
                                    'Ntlmの場合
                                Case "Ntlm"
                                    ' NTLM is handled like NDS: one server at index "1".
                                    .DefaultServer = "1"
                                    .AuthenticationServerInfoList.Add(CAuthSetting.ConvertList(source.AuthMode.ServerSetting))
                                    nextIndex = 2
                            End Select
                        End If
                        '最大数まで空のリストを追加（XSDの定義上必須（商品仕様上は不要））
                        If nextIndex <= 20 Then
                            For i = nextIndex To 20
                                ' Each padding entry is a new object with only Index set; all
                                ' other fields keep their defaults.
                                Dim srv As New DataObjectV322.Device.UserAuth.Parameter.CAuthenticationServerInfo
                                srv.Index = i.ToString
                                .AuthenticationServerInfoList.Add(srv)
                            Next
                        End If
                    End With
                End With
                ' UserTrack
                With .TrackMode
                    ' The track type is copied as is, with no conversion.
                    .TrackType = source.TrackMode.TrackType
                End With
                ' 共有ユーザ利用のユーザ設定
                With .PublicUserSetting
                    ' Public user fields are copied unchanged, including the password and the
                    ' overwrite setting.
                    .AuthNo = source.PublicUserSetting.AuthNo
                    .UserType = source.PublicUserSetting.UserType
                    .Address = source.PublicUserSetting.Address
                    .UserName = source.PublicUserSetting.UserName
                    .OverWritePassword = source.PublicUserSetting.OverWritePassword
                    .Password = source.PublicUserSetting.Password
                    .TargetTrackType = source.PublicUserSetting.TargetTrackType
                    .TrackID = source.PublicUserSetting.TrackID
                    .TrackName = source.PublicUserSetting.TrackName
                    ' ファンクション制限情報
                    With .FunctionLimit
                        ' Each function permission is converted to a boolean the same way as the
                        ' server function limits above.
                        .IsEnablePrint = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrint)
                        .IsEnableScan = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableScan)
                        .IsEnablePrintSend = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrintSend)
                        .IsEnableCopy = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableCopy)
                        .IsEnableFaxSend = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableFaxSend)
                        .IsEnableBox = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableBox)
                    End With
                    ' 出力枚数制限（総枚数）
                    With .TotalPrint
                        ' The limit count is copied as is; only the on/off flag goes through
                        ' boolean conversion.
                        .Limit = source.PublicUserSetting.TotalPrint.Limit
                        .IsLimitOn = Common.CCommon.ChengeBoolean(source.PublicUserSetting.TotalPrint.LimitOn)
                    End With
                    ' 出力枚数制限（白黒）
                    With .BwPrint
                        ' The black-and-white and color blocks each carry a limit switch, a print
                        ' permission and a count.
                        .IsLimitOn = Common.CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.LimitOn)
                        .IsPrint = Common.CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.Print)
                        .Limit = source.PublicUserSetting.BwPrint.Limit
                    End With
                    ' 出力枚数制限（カラー）
                    With .ColorPrint
                        .IsLimitOn = Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.LimitOn)
                        .IsPrint = Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.Print)
                        .Limit = source.PublicUserSetting.ColorPrint.Limit
                    End With
                    ' カラー送信制限
                    With .ColorSend
                        ' The color send permission is the only field in this block.
                        .IsSend = Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorSend.Send)
                    End With

                End With
            End With
            ' Returns the same object that dest now refers to.
            Return dest
        End Function

        ''' <summary>
        ''' Active Directoryドメイン情報リスト情報
        ''' </summary>
        Public Overloads Shared Function ConvertList(ByVal source As DataObjectV31.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo, ByRef dest As DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            ' Like ConvertItem, this creates dest when it is Nothing and returns it, so callers
            ' may pass Nothing and use the result.
            If dest Is Nothing Then
                dest = New DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            End If
            With dest
                .Index = source.Index
                ' Entry is copied unchanged here. The overload that builds server entries instead
                ' converts it to a boolean.
                .Entry = source.Entry
                .ActiveDirectoryDomain = source.ActiveDirectoryDomain
            End With
            Return dest
        End Function

        ''' <summary>
        ''' 認証サーバーリストへマップ
        ''' </summary>
        Public Overloads Shared Function ConvertList(ByVal source As DataObjectV31.Device.UserAuth.Parameter.CServerSetting) As DataObjectV322.Device.UserAuth.Parameter.CAuthenticationServerInfo
            ' Builds the index "1" server entry from the primary server setting. ServerName comes
            ' from the field that fits the type: the Active Directory domain, the NDS tree or the
            ' NTLM domain. For any other ServerType no case matches and the new object is returned
            ' unfilled; ConvertItem calls this only inside its three matching cases.
            Dim result As New DataObjectV322.Device.UserAuth.Parameter.CAuthenticationServerInfo
            With result
                Select Case source.ServerType
                    Case "ActiveDirectory"
                        .Index = "1"
                        .IsEntryInfo = True
                        .ServerName = source.ActiveDirectoryDomain
                        .ServerType = "ActiveDirectory"
                        .ActiveDirectoryInfo.ActiveDirectoryDomain = source.ActiveDirectoryDomain
                        ' If EditFlag is a property, VB copies its value into the ByRef argument
                        ' and writes it back after the call, so the change made by SetEditFlag
                        ' still takes effect.
                        SetEditFlag(.EditFlag)
                    Case "Nds"
                        .Index = "1"
                        .IsEntryInfo = True
                        .ServerType = "Nds"
                        ' For NDS the tree doubles as the server name, and both tree and context
                        ' are kept in NdsInfo.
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
            Return result
        End Function
        ''' <summary>
        ''' 認証サーバーリストへマップ
        ''' </summary>
        Public Overloads Shared Function ConvertList(ByVal source As DataObjectV31.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DataObjectV322.Device.UserAuth.Parameter.CAuthenticationServerInfo
            ' Turns one Active Directory domain entry into an authentication server entry. It
            ' keeps the source Index and converts the Entry flag to a boolean. The server type is
            ' always "ActiveDirectory", and the domain is used both as the server name and in
            ' ActiveDirectoryInfo.
            Dim result As New DataObjectV322.Device.UserAuth.Parameter.CAuthenticationServerInfo
            With result
                .Index = source.Index
                .IsEntryInfo = Common.CCommon.ChengeBoolean(source.Entry)
                .ServerType = "ActiveDirectory"
                .ServerName = source.ActiveDirectoryDomain
                .ActiveDirectoryInfo.ActiveDirectoryDomain = source.ActiveDirectoryDomain
                SetEditFlag(.EditFlag)
            End With
            Return result
        End Function


#End Region

#Region "Private Function"
        ''' <summary>
        ''' デバイスコピー時に再設定済みの編集フラグを変更ありにする
        ''' </summary>
        Private Shared Sub SetEditFlag(ByRef enmEditFlag As DataObjectV322.Device.Common.CEnumDefine.EEditFlag)
            Select Case enmEditFlag
                Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.alreadyReSetAtDeviceCopy
                    enmEditFlag = DataObjectV322.Device.Common.CEnumDefine.EEditFlag.changed
            End Select
        End Sub
#End Region

    End Class
End Namespace
