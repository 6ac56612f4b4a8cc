' Copies a V31 user-authentication setting into a V34 one: the edit flag, common mode, auth mode
' with its server settings, track mode and the public-user settings and limits. V31 on/off strings
' become Booleans through CCommon.ChengeBoolean. Beyond plain copying, the main work is building
' AuthenticationServerInfoList. It merges the V31 single-server fields and, for Active Directory,
' the V31 domain list into one numbered list, then pads it with blank entries up to index 20. The
' ConvertList overloads build the individual entries, and each new server entry passes its edit
' flag through SetEditFlag.
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common

Namespace V31toV34.UserAuth
    Public Class CAuthSetting
        ''' <summary>
        ''' dest is ByRef, so a newly created object also reaches the caller's variable, and that
        ''' same object is returned. source and every nested group read below must be non-Nothing,
        ''' because each is dereferenced directly.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.CAuthSetting, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CAuthSetting) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CAuthSetting

            Dim strAuthType As String
            ' Holds the next list index to be filled with a blank entry once real server entries
            ' have been added.
            Dim intListCount As Integer = 0
            Dim intIndex As Integer
            Dim strServerType As String
            Dim objV30AuthenticationServerInfo As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CAuthenticationServerInfo
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CAuthSetting()
            End If
            With dest
                .EditFlag = UnityToUnity.V31toV34.Common.CCommon.GetEditFlag(source.EditFlag)

                '共通設定
                With .CommonMode
                    .LimitAction = source.CommonMode.LimitAction
                    .IsNoAuthPrintOn = UnityToUnity.V31toV34.Common.CCommon.ChengeBoolean(source.CommonMode.NoAuthPrintOn)
                    .IsNoAuthPullScanOn = UnityToUnity.V31toV34.Common.CCommon.ChengeBoolean(source.CommonMode.NoAuthPullScanOn)
                End With

                '認証モード
                With .AuthMode
                    ' The V31 auth type is kept here so the server-list code below can decide
                    ' whether the V31 server fields contribute entries.
                    strAuthType = source.AuthMode.AuthType
                    .AuthType = source.AuthMode.AuthType
                    .IsListOn = UnityToUnity.V31toV34.Common.CCommon.ChengeBoolean(source.AuthMode.ListOn)
                    .AssignedAuthUser = source.AuthMode.AssignedAuthUser
                    .IsPublicUser = UnityToUnity.V31toV34.Common.CCommon.ChengeBoolean(source.AuthMode.PublicUser)
                    .IsBoxAdmin = UnityToUnity.V31toV34.Common.CCommon.ChengeBoolean(source.AuthMode.BoxAdmin)

                    'サーバー設定
                    With .ServerSetting
                        With .FunctionLimit
                            .IsEnablePrint = UnityToUnity.V31toV34.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrint)
                            .IsEnableScan = UnityToUnity.V31toV34.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableScan)
                            .IsEnableFaxSend = UnityToUnity.V31toV34.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableFaxSend)
                            .IsEnableCopy = UnityToUnity.V31toV34.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableCopy)
                            .IsEnablePrintSend = UnityToUnity.V31toV34.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrintSend)
                            .IsEnableBox = UnityToUnity.V31toV34.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableBox)
                        End With
                        .ServerType = source.AuthMode.ServerSetting.ServerType
                        .ActiveDirectoryDomain = source.AuthMode.ServerSetting.ActiveDirectoryDomain
                        .NtlmDomain = source.AuthMode.ServerSetting.NtlmDomain
                        .NdsTree = source.AuthMode.ServerSetting.NdsTree
                        .NdsContext = source.AuthMode.ServerSetting.NdsContext
                        .AuthenticationWithPassword = source.AuthMode.ServerSetting.AuthenticationWithPassword
                        .DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain
                        ' The domain list is replaced by a new one, discarding anything dest held,
                        ' with one copied entry per V31 domain in source order. This happens for
                        ' every auth and server type.
                        .ActiveDirectoryDomainInfoList = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList
                        For intIndex = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                            ' Passing Nothing makes the first ConvertList overload create a fresh
                            ' V34 domain object for each item.
                            .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(intIndex), Nothing))
                        Next
                        ' Starting at 1 means that with no real servers the padding loop fills
                        ' indices 1 through 20.
                        intListCount = 1
                        .AuthenticationServerInfoList = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CAuthenticationServerInfoList
                        ' Real entries are added only when the auth type equals "Server". Any
                        ' other auth type leaves the list to the padding loop alone.
                        If strAuthType = "Server" Then
                            strServerType = source.AuthMode.ServerSetting.ServerType
                            If strServerType = "ActiveDirectory" Then
                                ' For Active Directory the default server is the domain text
                                ' itself, whereas the Nds and Ntlm branches set it to "1".
                                .DefaultServer = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain
                                ' The first entry comes from the single-server fields and carries
                                ' Index "1", so the next padding index becomes 2.
                                .AuthenticationServerInfoList.Add(UnityToUnity.V31toV34.UserAuth.CAuthSetting.ConvertList(source.AuthMode.ServerSetting))
                                intListCount = 2
                                For intIndex = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                                    ' At most 19 domains are added (intIndex 0 to 18), so together
                                    ' with the primary entry there are at most 20 real entries.
                                    ' For example, 25 domains add only the first 19, and
                                    ' intListCount ends at 21.
                                    If (intIndex < 19) Then
                                        ' Each domain entry keeps its own V31 Index text rather
                                        ' than being renumbered from 2.
                                        .AuthenticationServerInfoList.Add(UnityToUnity.V31toV34.UserAuth.CAuthSetting.ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(intIndex)))
                                        intListCount = intListCount + 1
                                    End If

                                Next
                            ElseIf strServerType = "Nds" Then
                                ' Nds and Ntlm add only the single server entry; the V31 domain
                                ' list does not feed the server list for them.
                                .DefaultServer = "1"
                                .AuthenticationServerInfoList.Add(UnityToUnity.V31toV34.UserAuth.CAuthSetting.ConvertList(source.AuthMode.ServerSetting))
                                intListCount = 2
                            ElseIf strServerType = "Ntlm" Then
                                .DefaultServer = "1"
                                .AuthenticationServerInfoList.Add(UnityToUnity.V31toV34.UserAuth.CAuthSetting.ConvertList(source.AuthMode.ServerSetting))
                                intListCount = 2
                            End If
                        End If
                        ' Pads the list up to index 20. For example, Active Directory with 3
                        ' domains ends with intListCount 5, so blank entries 5 to 20 are added, 20
                        ' entries in all. With 19 or more copied domains intListCount is 21, and
                        ' nothing is added.
                        If intListCount <= 20 Then
                            For intIndex = intListCount To 20
                                objV30AuthenticationServerInfo = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CAuthenticationServerInfo
                                ' A blank entry carries only its position as Index text; every
                                ' other field keeps its constructor default.
                                objV30AuthenticationServerInfo.Index = intIndex.ToString
                                .AuthenticationServerInfoList.Add(objV30AuthenticationServerInfo)
                            Next
                        End If
                    End With
                End With

                With .TrackMode
                    .TrackType = source.TrackMode.TrackType
                End With

                ' Public-user fields are copied as they are, except the on/off flags in this group
                ' and its subgroups, which go through ChengeBoolean so that empty V31 text becomes
                ' False.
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

                    'ファンクション利用可否
                    With .FunctionLimit
                        .IsEnablePrint = UnityToUnity.V31toV34.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrint)
                        .IsEnableScan = UnityToUnity.V31toV34.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableScan)
                        .IsEnablePrintSend = UnityToUnity.V31toV34.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrintSend)
                        .IsEnableCopy = UnityToUnity.V31toV34.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableCopy)
                        .IsEnableFaxSend = UnityToUnity.V31toV34.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableFaxSend)
                        .IsEnableBox = UnityToUnity.V31toV34.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableBox)
                    End With

                    'トータルプリント 
                    With .TotalPrint
                        ' The limit value is copied without conversion, while its on/off flag is
                        ' converted.
                        .Limit = source.PublicUserSetting.TotalPrint.Limit
                        .IsLimitOn = UnityToUnity.V31toV34.Common.CCommon.ChengeBoolean(source.PublicUserSetting.TotalPrint.LimitOn)
                    End With

                    'モノクロプリント 
                    With .BwPrint
                        .IsLimitOn = UnityToUnity.V31toV34.Common.CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.LimitOn)
                        .IsPrint = UnityToUnity.V31toV34.Common.CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.Print)
                        .Limit = source.PublicUserSetting.BwPrint.Limit
                    End With

                    '2色プリント
                    With .ColorPrint
                        .IsLimitOn = UnityToUnity.V31toV34.Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.LimitOn)
                        .IsPrint = UnityToUnity.V31toV34.Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.Print)
                        .Limit = source.PublicUserSetting.ColorPrint.Limit
                    End With

                    '2色スキャン
                    With .ColorSend
                        ' Only the send flag of the colour-send group is copied.
                        .IsSend = UnityToUnity.V31toV34.Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorSend.Send)

                    End With
                End With
            End With
            Return dest

        End Function
        ''' <summary>
        ''' Copies one V31 domain entry into a V34 domain entry, filling the passed object or
        ''' creating one when it is Nothing. Index and Entry are assigned as they are, unlike the
        ''' server-list overload, which converts Entry to a Boolean.
        ''' </summary>
        Public Shared Function ConvertList(ByVal objV31ActiveDirectoryDomainInfo As DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo, ByRef objV34ActiveDirectoryDomainInfo As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            If objV34ActiveDirectoryDomainInfo Is Nothing Then
                objV34ActiveDirectoryDomainInfo = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            End If
            With objV34ActiveDirectoryDomainInfo
                .Index = objV31ActiveDirectoryDomainInfo.Index
                .Entry = objV31ActiveDirectoryDomainInfo.Entry
                .ActiveDirectoryDomain = objV31ActiveDirectoryDomainInfo.ActiveDirectoryDomain
            End With
            Return objV34ActiveDirectoryDomainInfo

        End Function
        ''' <summary>
        ''' Builds the server-list entry for the V31 primary server. In each of the three known
        ''' types the entry gets Index "1" and is marked as entered, and its server name comes from
        ''' the AD domain, the NDS tree or the NTLM domain. Any other ServerType returns an entry
        ''' with constructor defaults only.
        ''' </summary>
        Public Shared Function ConvertList(ByVal objV30ServerSetting As v3.DataObjectV31.Device.UserAuth.Parameter.CServerSetting) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CAuthenticationServerInfo
            Dim objV30AuthenticationServerInfo As New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CAuthenticationServerInfo

            With objV30AuthenticationServerInfo
                Select Case objV30ServerSetting.ServerType
                    Case "ActiveDirectory"
                        .Index = "1"
                        .IsEntryInfo = True
                        .ServerName = objV30ServerSetting.ActiveDirectoryDomain
                        .ServerType = "ActiveDirectory"
                        .ActiveDirectoryInfo.ActiveDirectoryDomain = objV30ServerSetting.ActiveDirectoryDomain
                        ' EditFlag is passed ByRef. If it is a property, VB copies its value in
                        ' and writes the result back after the call.
                        SetEditFlag(.EditFlag)
                    Case "Nds"
                        .Index = "1"
                        .IsEntryInfo = True
                        .ServerType = "Nds"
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

            Return objV30AuthenticationServerInfo


        End Function
        ''' <summary>
        ''' Turns one V31 domain-list item into an ActiveDirectory server-list entry. It keeps the
        ''' item's Index and converts its Entry text to IsEntryInfo, so empty text means not
        ''' entered.
        ''' </summary>
        Public Shared Function ConvertList(ByVal objV30ActiveDirectoryDomainInfo As v3.DataObjectV31.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CAuthenticationServerInfo
            Dim objV30AuthenticationServerInfo As New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CAuthenticationServerInfo

            With objV30AuthenticationServerInfo
                .Index = objV30ActiveDirectoryDomainInfo.Index
                .IsEntryInfo = UnityToUnity.V31toV34.Common.CCommon.ChengeBoolean(objV30ActiveDirectoryDomainInfo.Entry)
                .ServerType = "ActiveDirectory"
                .ServerName = objV30ActiveDirectoryDomainInfo.ActiveDirectoryDomain
                .ActiveDirectoryInfo.ActiveDirectoryDomain = objV30ActiveDirectoryDomainInfo.ActiveDirectoryDomain
                SetEditFlag(.EditFlag)

            End With
            Return objV30AuthenticationServerInfo

        End Function
        ''' <summary>
        ''' Changes EDIT_FLAG_ENTRY to UPDATE_FLAG and leaves every other value as it is.
        ''' CEnumDefine resolves to the V34 enum through the file's Imports.
        ''' </summary>
        Private Shared Sub SetEditFlag(ByRef enmEditFlag As CEnumDefine.EEditFlag)

            Select Case enmEditFlag
                Case CEnumDefine.EEditFlag.EDIT_FLAG_ENTRY
                    enmEditFlag = CEnumDefine.EEditFlag.UPDATE_FLAG
            End Select

        End Sub


    End Class
End Namespace
