' Converts the version-3.1 user-authentication setting into the version-4.01 form. ConvertItem
' walks the source section by section (common mode, auth mode with its server settings, track
' mode, public-user rights). It turns string flags into Booleans through CCommon.ChengeBoolean and
' edit flags through CCommon.GetEditFlag. The one change of shape is the authentication-server
' list: the ConvertList overloads turn the single server setting and each Active Directory domain
' entry into server entries, and ConvertItem pads that list with blank entries. SetEditFlag
' adjusts the edit flag of each server entry built this way.
Imports System
Imports System.Linq
Imports V40 = DRADEVIO.bt.psa.v4.DataObjectV401
Imports V301 = DRADEVIO.bt.psa.v3.DataObjectV31
Imports V401 = DRADEVIO.bt.psa.v4.DataObjectV401


Namespace V31toV401.UserAuth
Public Class CAuthSetting

    '**************************************************************
    ' Function Name	        : ConvertItem
    ' Input parameter       : CAuthSetting
    ' Output parameter      : V40.CAuthSetting
    ' Function Purpose      : Convert V31 authentication setting to V40 authentication setting
    '**************************************************************
    Public Shared Function ConvertItem(ByVal source As V301.Device.UserAuth.CAuthSetting, ByRef dest As V40.Device.UserAuth.CAuthSetting) As V40.Device.UserAuth.CAuthSetting
        ' A destination supplied by the caller is filled in place and also returned. When Nothing
        ' is passed, a new one is created and, because the parameter is ByRef, it is also handed
        ' back to the caller's variable. Every source sub-object read below (CommonMode,
        ' AuthMode.ServerSetting and its lists, TrackMode, PublicUserSetting and their nested
        ' parts) must be non-null, or a NullReferenceException is raised.
        If dest Is Nothing Then dest = New V40.Device.UserAuth.CAuthSetting()

        With dest

            '編集FLAG
            .EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)

            '認証共通設定
            With .CommonMode
                .LimitAction = source.CommonMode.LimitAction
                .IsNoAuthPrintOn = Common.CCommon.ChengeBoolean(source.CommonMode.NoAuthPrintOn)
                .IsNoAuthPullScanOn = Common.CCommon.ChengeBoolean(source.CommonMode.NoAuthPullScanOn)
            End With

            '認証方式
            Dim strAuthType As String = ""
            With .AuthMode
                strAuthType = source.AuthMode.AuthType
                .AuthType = source.AuthMode.AuthType
                .IsListOn = Common.CCommon.ChengeBoolean(source.AuthMode.ListOn)
                .AssignedAuthUser = source.AuthMode.AssignedAuthUser
                .IsPublicUser = Common.CCommon.ChengeBoolean(source.AuthMode.PublicUser)
                .IsBoxAdmin = Common.CCommon.ChengeBoolean(source.AuthMode.BoxAdmin)


                '認証サーバー設定
                With .ServerSetting

                    '機能許可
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

                    ' The domain list is rebuilt from scratch and copies every source entry with
                    ' no count limit, unlike the server list below, which takes at most 19 of
                    ' them.
                    .ActiveDirectoryDomainInfoList = New V40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList
                    For i As Integer = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                        .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Item(i), Nothing))
                    Next

                    ' iCounter is the 1-based position of the next server-list slot to fill; it
                    ' stays 1 when no server entry is added, so padding then starts from slot 1.
                    Dim iCounter As Integer = 1


                    .AuthenticationServerInfoList = New V401.Device.UserAuth.Parameter.CAuthenticationServerInfoList()
                    ' Server entries are built only for the exact auth type "Server" and the exact
                    ' server types "ActiveDirectory", "Nds" or "Ntlm". Any other combination
                    ' leaves the list to padding alone and does not touch DefaultServer.
                    If strAuthType = "Server" Then

                        Dim strServerType As String = source.AuthMode.ServerSetting.ServerType

                        If strServerType = "ActiveDirectory" Then

                            '[11]
                            .DefaultServer = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain

                            ' Slot 1 holds the primary domain taken from the server setting; the
                            ' extra domains then fill slots 2 to 20.
                            .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                            iCounter = 2
                            For i As Integer = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                                ' At most 19 extra domains are taken, so with the primary entry
                                ' the list never passes 20. Each added entry keeps the Index of
                                ' its source entry, while iCounter only counts slots: with 3
                                ' domains it ends at 5.
                                If i < 19 Then '10→19
                                    .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(i)))
                                    iCounter += 1
                                End If
                            Next

                        ElseIf strServerType = "Nds" Then

                            '[11]
                            .DefaultServer = "1"

                            ' The Index "1" of this single entry matches the DefaultServer just
                            ' set; padding then starts at slot 2, which gives 19 blank entries.
                            .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                            iCounter = 2
                        ElseIf strServerType = "Ntlm" Then

                            '[11]
                            .DefaultServer = "1"

                            ' As with NDS, the single NTLM entry sits in slot 1 under the default
                            ' "1".
                            .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                            iCounter = 2
                        End If
                    End If
                    ' Padding fills every remaining slot up to 20 with an entry that has only its
                    ' Index set, so the list ends with exactly 20 entries in every case. Nds or
                    ' Ntlm gives 1 built plus 19 blank entries, and 3 domains give 1+3+16. With 19
                    ' or more domains, iCounter reaches 21 and nothing is added.
                    If iCounter <= 20 Then '9→19
                        For i As Integer = iCounter To 20
                            Dim objV40AuthInfo As New V40.Device.UserAuth.Parameter.CAuthenticationServerInfo
                            ' Blank entries are numbered by slot position, e.g. "5" through "20"
                            ' after three domains.
                            objV40AuthInfo.Index = i.ToString
                            .AuthenticationServerInfoList.Add(objV40AuthInfo)
                        Next
                    End If

                End With
            End With

            'トラック認証方式
            With .TrackMode
                ' Track mode and the public-user identity fields below are copied value for value
                ' with no conversion; only the flag fields go through ChengeBoolean.
                .TrackType = source.TrackMode.TrackType
            End With

            'パブリックユーザー権限設定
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

                '機能許可
                With .FunctionLimit
                    ' Each Enable flag here, and each LimitOn, Print and Send flag below, must be
                    ' empty or text that converts to Boolean. An unconvertible value throws from
                    ' ChengeBoolean and stops the whole conversion, leaving dest partly filled.
                    .IsEnablePrint = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrint)
                    .IsEnableScan = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableScan)
                    .IsEnablePrintSend = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrintSend)
                    .IsEnableCopy = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableCopy)
                    .IsEnableFaxSend = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableFaxSend)
                    .IsEnableBox = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableBox)
                End With

                '合計
                With .TotalPrint
                    ' Limit values are copied as they are; only the on/off switches beside them
                    ' are converted.
                    .Limit = source.PublicUserSetting.TotalPrint.Limit
                    .IsLimitOn = Common.CCommon.ChengeBoolean(source.PublicUserSetting.TotalPrint.LimitOn)
                End With

                'モノクロプリント
                With .BwPrint
                    .IsLimitOn = Common.CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.LimitOn)
                    .IsPrint = Common.CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.Print)
                    .Limit = source.PublicUserSetting.BwPrint.Limit
                End With

                'フルカラープリント
                With .ColorPrint
                    .IsLimitOn = Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.LimitOn)
                    .IsPrint = Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.Print)
                    .Limit = source.PublicUserSetting.ColorPrint.Limit
                End With

                'カラー送信
                With .ColorSend
                    .IsSend = Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorSend.Send)
                End With
            End With

        End With

        Return dest
    End Function

    '**************************************************************
    ' Function Name	        : ConvertList
    ' Input parameter       : CActiveDirectoryDomainInfo
    ' Output parameter      : V401.CActiveDirectoryDomainInfo
    ' Function Purpose      : Convert V31 Active Directory domain info to V401 Active Directory domain info
    '**************************************************************
    Public Shared Function ConvertList(ByVal objV31ActiveDirectoryDomainInfo As V301.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo, _
                                       ByRef objV401ActiveDirectoryDomainInfo As V401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As V401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
        ' The ByRef destination follows the same pattern as ConvertItem: it is reused when given,
        ' and created and handed back when Nothing. The three fields are copied unchanged, so
        ' Entry stays as text here, whereas the overload that builds a server entry parses it to a
        ' Boolean.
        If objV401ActiveDirectoryDomainInfo Is Nothing Then objV401ActiveDirectoryDomainInfo = New V401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

        With objV401ActiveDirectoryDomainInfo
            .Index = objV31ActiveDirectoryDomainInfo.Index
            .Entry = objV31ActiveDirectoryDomainInfo.Entry
            .ActiveDirectoryDomain = objV31ActiveDirectoryDomainInfo.ActiveDirectoryDomain
        End With

        Return objV401ActiveDirectoryDomainInfo
    End Function

    '**************************************************************
    ' Function Name	        : ConvertList
    ' Input parameter       : CServerSetting
    ' Output parameter      : V401.CAuthenticationServerInfo
    ' Function Purpose      : Convert V31 server setting to V401 authentication server info
    '**************************************************************
    Public Shared Function ConvertList(ByVal objV30ServerSetting As V301.Device.UserAuth.Parameter.CServerSetting) As V401.Device.UserAuth.Parameter.CAuthenticationServerInfo
        ' Unlike the domain-info overload, this one always returns a new object; a ServerType
        ' other than the three handled leaves it with only its constructor values.
        Dim objV40AuthInfo As New V40.Device.UserAuth.Parameter.CAuthenticationServerInfo

        With objV40AuthInfo
            Select Case objV30ServerSetting.ServerType
                    '[11]
                Case "ActiveDirectory"
                    ' The primary server entry always takes Index "1" and is marked as entered,
                    ' with the Active Directory domain serving as its ServerName.
                    .Index = "1"
                    .IsEntryInfo = True
                    .ServerName = objV30ServerSetting.ActiveDirectoryDomain
                    .ServerType = "ActiveDirectory"
                    .ActiveDirectoryInfo.ActiveDirectoryDomain = objV30ServerSetting.ActiveDirectoryDomain
                    ' Passing the EditFlag property ByRef works because Visual Basic copies the
                    ' changed value back into the property after SetEditFlag returns.
                    SetEditFlag(.EditFlag)
                Case "Nds"
                    .Index = "1"
                    .IsEntryInfo = True
                    .ServerType = "Nds"
                    ' For NDS the tree name doubles as the server name, and both tree and context
                    ' go to NdsInfo.
                    .ServerName = objV30ServerSetting.NdsTree
                    .NdsInfo.NdsTree = objV30ServerSetting.NdsTree
                    .NdsInfo.NdsContext = objV30ServerSetting.NdsContext
                    SetEditFlag(.EditFlag)
                Case "Ntlm"
                    .Index = "1"
                    .IsEntryInfo = True
                    .ServerType = "Ntlm"
                    .ServerName = objV30ServerSetting.NtlmDomain
                    .NtlmInfo.NtlmDomain = objV30ServerSetting.NtlmDomain
                    SetEditFlag(.EditFlag)
            End Select
        End With

        Return objV40AuthInfo
    End Function

    '**************************************************************
    ' Function Name	        : ConvertList
    ' Input parameter       : CActiveDirectoryDomainInfo
    ' Output parameter      : V401.CAuthenticationServerInfo
    ' Function Purpose      : Convert V31 Active Directory domain info to V401 authentication server info
    '**************************************************************
    Public Shared Function ConvertList(ByVal objV30ActiveDirectoryDomainInfo As V301.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As V401.Device.UserAuth.Parameter.CAuthenticationServerInfo
        Dim objV40AuthInfo As New V40.Device.UserAuth.Parameter.CAuthenticationServerInfo

        With objV40AuthInfo
            '[11]
            .Index = objV30ActiveDirectoryDomainInfo.Index
            ' Entry is source text, so an empty value becomes False and a non-Boolean value throws
            ' InvalidCastException.
            .IsEntryInfo = Common.CCommon.ChengeBoolean(objV30ActiveDirectoryDomainInfo.Entry)
            .ServerType = "ActiveDirectory"
            .ServerName = objV30ActiveDirectoryDomainInfo.ActiveDirectoryDomain
            .ActiveDirectoryInfo.ActiveDirectoryDomain = objV30ActiveDirectoryDomainInfo.ActiveDirectoryDomain
            SetEditFlag(.EditFlag)
        End With

        Return objV40AuthInfo

    End Function

    ''' <summary>
    ''' Rewrites only UPDATE to NEW_V2_0 and leaves every other value as it is, e.g. NORMAL stays
    ''' NORMAL. For entries built by ConvertList, the result therefore depends on the flag the new
    ''' object starts with.
    ''' </summary>
    Private Shared Sub SetEditFlag(ByRef enmEditFlag As V401.Device.Common.CEnumDefine.EEditFlag)
        Select Case enmEditFlag
            Case V401.Device.Common.CEnumDefine.EEditFlag.UPDATE
                enmEditFlag = V401.Device.Common.CEnumDefine.EEditFlag.NEW_V2_0
        End Select
    End Sub
End Class
End Namespace
