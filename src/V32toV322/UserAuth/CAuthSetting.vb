Option Strict Off
Namespace V32toV322.UserAuth
    ''' <summary>
    ''' Converts the V32 user authentication settings into the V322 object: common mode, auth mode
    ''' with its server list, track mode and the public user.
    ''' </summary>
    Public Class CAuthSetting

        ''' <summary>
        ''' When dest is Nothing, a new instance is created, written back through ByRef and also
        ''' returned. An existing dest is filled in place.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As v3.DataObjectV32.Device.UserAuth.CAuthSetting, ByRef dest As DataObjectV322.Device.UserAuth.CAuthSetting) As DataObjectV322.Device.UserAuth.CAuthSetting
            'インスタンス生成
            Dim i As Integer = 0
            ' Holds the Index the default server entries start from. It becomes 1 before the
            ' server list is built and moves to 2 or more once real entries have been added.
            Dim nDFServerInfoNo As Integer = 0

            ' A caller that passes an existing object gets it updated in place, and that same
            ' reference is what the function returns.
            If dest Is Nothing Then
                dest = New DataObjectV322.Device.UserAuth.CAuthSetting()
            End If

            ' Every child section below (CommonMode, AuthMode, ServerSetting, TrackMode,
            ' PublicUserSetting and their nested limits) is taken from dest and written into in
            ' place, so dest must already hold those child objects; a child left as Nothing would
            ' fail on its first assignment.
            With dest
                .EditFlag = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.GetEditFlag(source.EditFlag)

                'COMMON
                Dim objCommonMode As DataObjectV322.Device.UserAuth.Parameter.CCommonMode = .CommonMode
                With objCommonMode

                    ' LimitAction is copied unchanged, while the on/off flags in this block are
                    ' turned into Booleans through ChengeBoolean.
                    .LimitAction = source.CommonMode.LimitAction
                    .IsNoAuthPrintOn = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.CommonMode.NoAuthPrintOn)
                    .IsNoAuthPullScanOn = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.CommonMode.NoAuthPullScanOn)

                End With 'Common
                'AUTH
                Dim strAuthType As String

                Dim objAuthMode As DataObjectV322.Device.UserAuth.Parameter.CAuthMode = .AuthMode
                ' The auth type is saved before entering the AuthMode block because it later
                ' decides which server entries are built.
                strAuthType = source.AuthMode.AuthType
                With objAuthMode
                    'Auth設定
                    .AuthType = source.AuthMode.AuthType
                    .IsListOn = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.AuthMode.ListOn)
                    .AssignedAuthUser = source.AuthMode.AssignedAuthUser
                    .IsPublicUser = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.AuthMode.PublicUser)
                    .IsBoxAdmin = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.AuthMode.BoxAdmin)

                    'サーバー設定
                    Dim objServerSetting As DataObjectV322.Device.UserAuth.Parameter.CServerSetting = .ServerSetting
                    ' objFunctionLimit is assigned inside the ServerSetting block, from the server
                    ' setting object that dest already holds.
                    Dim objFunctionLimit As DataObjectV322.Device.UserAuth.Parameter.CFunctionLimit
                    With objServerSetting
                        objFunctionLimit = .FunctionLimit
                        With objFunctionLimit
                            .IsEnablePrint = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrint)
                            .IsEnableScan = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableScan)
                            .IsEnableFaxSend = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableFaxSend)
                            .IsEnableCopy = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableCopy)
                            .IsEnablePrintSend = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrintSend)
                            .IsEnableBox = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableBox)
                            ' IsEnableScanToUsb is copied as it is, not through ChengeBoolean,
                            ' unlike the other function limits in this block. The public user's
                            ' limits at the end follow the same pattern.
                            .IsEnableScanToUsb = source.AuthMode.ServerSetting.FunctionLimit.IsEnableScanToUsb
                        End With
                        ' The Select below reads this same server type from the source to choose
                        ' the first server entry.
                        .ServerType = source.AuthMode.ServerSetting.ServerType
                        .ActiveDirectoryDomain = source.AuthMode.ServerSetting.ActiveDirectoryDomain
                        .NtlmDomain = source.AuthMode.ServerSetting.NtlmDomain
                        .NdsTree = source.AuthMode.ServerSetting.NdsTree
                        .NdsContext = source.AuthMode.ServerSetting.NdsContext
                        .AuthenticationWithPassword = source.AuthMode.ServerSetting.AuthenticationWithPassword 'UPD 2010/12/06 SS038 墨テスト№83対応
                        .DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain

                        'AD
                        .ActiveDirectoryDomainInfoList = New DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList()
                        ' The full AD domain list is copied here without limit. The same entries
                        ' are added again below, capped, as authentication servers.
                        For i = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                            ' Passing Nothing through the ByRef parameter makes the overload build
                            ' a fresh CActiveDirectoryDomainInfo for every item. Because this list
                            ' and the server list below are both created new, a reused dest never
                            ' keeps entries from an earlier run.
                            .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(i), Nothing))
                        Next

                        'DFからのコンバート
                        nDFServerInfoNo = 1
                        '総数を１で設定
                        .AuthenticationServerInfoList = New DataObjectV322.Device.UserAuth.Parameter.CAuthenticationServerInfoList()
                        ' Server entries are added only when AuthType is "Server" and ServerType
                        ' is one of the three cases. Otherwise the list holds only the 20 default
                        ' entries.
                        Select Case strAuthType
                            ' An AuthType other than "Server", or a ServerType outside the three
                            ' cases, leaves DefaultServer as dest already had it.
                            Case "Server"
                                Select Case source.AuthMode.ServerSetting.ServerType
                                    Case "ActiveDirectory"
                                        ' For AD the default server is the default domain name,
                                        ' while Nds and Ntlm use "1", the index of the single
                                        ' entry added.
                                        .DefaultServer = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain
                                        ' This overload reads ServerType itself and fills entry 1
                                        ' with the domain. It takes the same case as the outer
                                        ' Select here, so the entry is never left at constructor
                                        ' defaults.
                                        .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                        ' Entry 1 is now taken, so counting resumes at 2 before
                                        ' the domain entries are added.
                                        nDFServerInfoNo = 2

                                        'for Start|2010/12/03|SS038 墨テスト№82対応
                                        For i = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                                            ' Only i from 0 to 18 is kept, so at most 19 domain
                                            ' entries follow entry 1. This keeps the list within
                                            ' the 20 slots.
                                            If Not (i > 18) Then
                                                ' Unlike the loop above, this call uses the overload
                                                ' without a dest. It yields an authentication server
                                                ' entry rather than a domain info object.
                                                .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(i)))
                                                ' Counts the next free index for the defaults below.
                                                ' Each domain entry keeps its own source Index, so
                                                ' the defaults number on from the count, not from
                                                ' those indexes.
                                                nDFServerInfoNo += 1                         'INDEX">2"以降をコンバート
                                            End If
                                        Next i
                                        'for End|2010/12/03|SS038 墨テスト№82対応

                                    Case "Nds"
                                        ' Nds and Ntlm each get a single entry, so DefaultServer
                                        ' points at its index "1" and counting resumes at 2.
                                        .DefaultServer = "1"
                                        .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                        nDFServerInfoNo = 2
                                    Case "Ntlm"
                                        .DefaultServer = "1"
                                        .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                        nDFServerInfoNo = 2
                                End Select
                        End Select
                        'DFのデフォルト追加．UI上必須項目（２０個全て）
                        If (nDFServerInfoNo <= 20) Then
                            Dim objDFSetting As DataObjectV322.Device.UserAuth.Parameter.CAuthenticationServerInfo
                            For i = nDFServerInfoNo To 20
                                ' A new object is made for each slot, so the default entries share
                                ' nothing. Apart from Index, each one keeps the constructor values
                                ' of CAuthenticationServerInfo.
                                objDFSetting = New DataObjectV322.Device.UserAuth.Parameter.CAuthenticationServerInfo
                                objDFSetting.Index = i.ToString
                                ' Defaults are appended after the real entries, in ascending Index
                                ' order.
                                .AuthenticationServerInfoList.Add(objDFSetting)
                            Next i
                        End If

                    End With 'ServerSetting
                End With 'Auth
                'MASTER 
                Dim objTrackMode As DataObjectV322.Device.UserAuth.Parameter.CTrackMode = .TrackMode
                With objTrackMode
                    ' Only TrackType is carried over into TrackMode.
                    .TrackType = source.TrackMode.TrackType
                End With 'TrackMode
                'パブリックユーザー
                Dim objPublicUserSetting As DataObjectV322.Device.UserAuth.Parameter.CAuthUserSetting = .PublicUserSetting
                With objPublicUserSetting
                    ' The public user's identity and tracking fields, the password included, are
                    ' copied straight across with no conversion.
                    .AuthNo = source.PublicUserSetting.AuthNo

                    .UserType = source.PublicUserSetting.UserType

                    .Address = source.PublicUserSetting.Address
                    .UserName = source.PublicUserSetting.UserName
                    .OverWritePassword = source.PublicUserSetting.OverWritePassword
                    .Password = source.PublicUserSetting.Password
                    .TargetTrackType = source.PublicUserSetting.TargetTrackType
                    .TrackID = source.PublicUserSetting.TrackID
                    .TrackName = source.PublicUserSetting.TrackName

                    ' The public user has its own FunctionLimit, filled from the source public
                    ' user and kept apart from the server FunctionLimit above.
                    Dim objFunctionLimit2 As DataObjectV322.Device.UserAuth.Parameter.CFunctionLimit = .FunctionLimit
                    With objFunctionLimit2
                        .IsEnablePrint = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrint)
                        .IsEnableScan = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableScan)
                        .IsEnablePrintSend = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrintSend)
                        .IsEnableCopy = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableCopy)
                        .IsEnableFaxSend = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableFaxSend)
                        .IsEnableBox = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableBox)
                        .IsEnableScanToUsb = source.PublicUserSetting.FunctionLimit.IsEnableScanToUsb
                    End With 'PublicUserSetting.FunctionLimit
                    Dim objTotalPrint As DataObjectV322.Device.UserAuth.Parameter.CTotalPrint = .TotalPrint
                    With objTotalPrint
                        ' Limit values are copied as they are. Only the on/off flags go through
                        ' ChengeBoolean.
                        .Limit = source.PublicUserSetting.TotalPrint.Limit
                        .IsLimitOn = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.PublicUserSetting.TotalPrint.LimitOn)
                    End With 'TotalPrint

                    Dim objBwPrint As DataObjectV322.Device.UserAuth.Parameter.CBwPrint = .BwPrint
                    With objBwPrint
                        .IsLimitOn = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.LimitOn)
                        .IsPrint = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.Print)
                        ' The black-and-white and colour print blocks each carry three values: a
                        ' limit switch, a print permission and the limit count.
                        .Limit = source.PublicUserSetting.BwPrint.Limit
                    End With 'BwPrint

                    Dim objColorPrint As DataObjectV322.Device.UserAuth.Parameter.CColorPrint = .ColorPrint
                    With objColorPrint
                        .IsLimitOn = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.LimitOn)
                        .IsPrint = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.Print)
                        .Limit = source.PublicUserSetting.ColorPrint.Limit
                    End With 'ColorPrint

                    Dim objColorSend As DataObjectV322.Device.UserAuth.Parameter.CUserColorSend = .ColorSend
                    With objColorSend
                        ' ColorSend carries only the Send flag.
                        .IsSend = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorSend.Send)
                    End With 'ColorSend
                End With 'PublicUserSetting

            End With 'dest
            ' Returns the same reference that was written back through dest, either the caller's
            ' object or the one made at the top.
            Return dest
        End Function

        ''' <summary>
        ''' Copies one AD domain entry into the V322 AD domain list. Passing Nothing as dest always
        ''' gives a new object.
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As v3.DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo, ByRef dest As DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            ' When a dest is given, only Index, Entry and ActiveDirectoryDomain are overwritten,
            ' and its other fields keep their values.
            If dest Is Nothing Then
                dest = New DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo()
            End If
            With dest
                .Index = source.Index
                .Entry = source.Entry
                .ActiveDirectoryDomain = source.ActiveDirectoryDomain
            End With
            Return dest
        End Function

        ''' <summary>
        ''' Builds the first authentication server entry from the single V32 server setting. It is
        ''' always index "1". ServerName takes the domain, tree or NTLM domain according to the
        ''' server type.
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As v3.DataObjectV32.Device.UserAuth.Parameter.CServerSetting) As DataObjectV322.Device.UserAuth.Parameter.CAuthenticationServerInfo
            ' A fresh entry is made on every call, so nothing is shared with earlier results.
            Dim objDestination As New DataObjectV322.Device.UserAuth.Parameter.CAuthenticationServerInfo
            With objDestination
                ' Only the three server types are handled. Any other type returns an entry with
                ' just its constructor defaults.
                Select Case source.ServerType
                    Case "ActiveDirectory"
                        .Index = "1"
                        .IsEntryInfo = True
                        ' ServerName and the nested ActiveDirectoryInfo both receive the domain.
                        ' The nested object must already exist on a newly constructed entry.
                        .ServerName = source.ActiveDirectoryDomain
                        .ServerType = "ActiveDirectory"
                        .ActiveDirectoryInfo.ActiveDirectoryDomain = source.ActiveDirectoryDomain
                        ' EditFlag is passed ByRef. If it is a property, Visual Basic writes the
                        ' changed value back after the call, so the update lands on the entry in
                        ' either case.
                        SetEditFlag(.EditFlag)
                    Case "Nds"
                        .Index = "1"
                        .IsEntryInfo = True
                        .ServerType = "Nds"
                        ' For Nds the tree doubles as the server name, and the context is kept
                        ' only in NdsInfo.
                        .ServerName = source.NdsTree
                        .NdsInfo.NdsTree = source.NdsTree
                        .NdsInfo.NdsContext = source.NdsContext
                        SetEditFlag(.EditFlag)
                    Case "Ntlm"
                        .Index = "1"
                        .IsEntryInfo = True
                        .ServerType = "Ntlm"
                        ' For Ntlm the NTLM domain serves as both the server name and the NtlmInfo
                        ' domain.
                        .ServerName = source.NtlmDomain
                        .NtlmInfo.NtlmDomain = source.NtlmDomain
                        SetEditFlag(.EditFlag)
                End Select
            End With

            Return objDestination
        End Function

        ''' <summary>
        ''' Turns one V32 AD domain entry into an authentication server entry. It keeps the source
        ''' Index so that position matches the V32 data.
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As v3.DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DataObjectV322.Device.UserAuth.Parameter.CAuthenticationServerInfo
            Dim objDestination As New DataObjectV322.Device.UserAuth.Parameter.CAuthenticationServerInfo
            With objDestination
                .Index = source.Index
                ' ChengeBoolean maps empty Entry text to False.
                .IsEntryInfo = v4.DataConvertV401.UnityToUnity.V32toV322.Common.CCommon.ChengeBoolean(source.Entry)
                ' The type is fixed because this overload only ever receives Active Directory
                ' domain entries.
                .ServerType = "ActiveDirectory"
                .ServerName = source.ActiveDirectoryDomain
                .ActiveDirectoryInfo.ActiveDirectoryDomain = source.ActiveDirectoryDomain
                ' The same ResetAdmin-to-Edit rule as for entry 1 is applied to each domain entry.
                SetEditFlag(.EditFlag)
            End With

            Return objDestination
        End Function

        ''' <summary>
        ''' Changes ResetAdmin to Edit on a newly built server entry. All other flags are left as
        ''' they are.
        ''' </summary>
        Private Shared Sub SetEditFlag(ByRef enmEditFlag As DataObjectV322.Device.Common.CEnumDefine.EEditFlag)
            ' Because the parameter is ByRef, the change goes straight to the caller's variable or
            ' property, and nothing is returned.
            Select Case enmEditFlag
                Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.ResetAdmin
                    '自動で追加（事前条件がValがResetAdminの場合）
                    enmEditFlag = DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Edit

            End Select
        End Sub

    End Class
End Namespace
