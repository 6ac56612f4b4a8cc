' Converts a V30 user-authentication setting into the V34 shape, filling either a caller-supplied
' target or a new one. V30 string flags become Booleans through CCommon.ChengeBoolean, and the
' edit flag goes through CCommon.GetEditFlag. The server settings are rebuilt into a list of
' exactly twenty authentication-server entries: the primary server for the chosen server type
' first, then Active Directory domains, then numbered placeholder entries. The ConvertList
' overloads build the single entries, and SetEditFlag turns a fresh entry's INIT flag into
' DEFAULT.
Imports V30Param = DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter
Imports V34Param = DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter

Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV34.Common
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth

Namespace V30toV34.UserAuth
    Public Class CAuthSetting

        ''' <summary>
        ''' strDestに値をセットしているため、戻り値とstrDestは同じオブジェクトを返す
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CAuthSetting, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CAuthSetting) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CAuthSetting
            ' iDestIndex is reused as the counter for all three loops below.
            Dim iDestIndex As Integer = 0
            ' dest is ByRef, so a newly created target also reaches the caller's variable.
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CAuthSetting()
            End If
            ' Holds the V30 auth type so the server list built later can depend on it.
            Dim strAuthType As String
            Dim iWrite As Integer
            Dim objAuthenticationServerInfoDefault As V34Param.CAuthenticationServerInfo
            With dest
                '// EditFlag
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)
                '// CommonMode
                With .CommonMode
                    .LimitAction = source.CommonMode.LimitAction
                    .IsNoAuthPrintOn = CCommon.ChengeBoolean(source.CommonMode.NoAuthPrintOn)
                    .IsNoAuthPullScanOn = CCommon.ChengeBoolean(source.CommonMode.NoAuthPullScanOn)
                End With
                '// AuthMode
                With .AuthMode
                    strAuthType = source.AuthMode.AuthType
                    .AuthType = source.AuthMode.AuthType
                    .IsListOn = CCommon.ChengeBoolean(source.AuthMode.ListOn)
                    .AssignedAuthUser = source.AuthMode.AssignedAuthUser
                    .IsPublicUser = CCommon.ChengeBoolean(source.AuthMode.PublicUser)
                    .IsBoxAdmin = CCommon.ChengeBoolean(source.AuthMode.BoxAdmin)
                    '// ServerSetting
                    With .ServerSetting
                        '// ServerSetting - FunctionLimit
                        With .FunctionLimit
                            .IsEnablePrint = CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrint)
                            .IsEnableScan = CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableScan)
                            .IsEnableFaxSend = CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableFaxSend)
                            .IsEnableCopy = CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableCopy)
                            .IsEnablePrintSend = CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrintSend)
                            .IsEnableBox = CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableBox)
                        End With
                        .ServerType = source.AuthMode.ServerSetting.ServerType
                        .ActiveDirectoryDomain = source.AuthMode.ServerSetting.ActiveDirectoryDomain
                        .NtlmDomain = source.AuthMode.ServerSetting.NtlmDomain
                        .NdsTree = source.AuthMode.ServerSetting.NdsTree
                        .NdsContext = source.AuthMode.ServerSetting.NdsContext
                        .AuthenticationWithPassword = source.AuthMode.ServerSetting.AuthenticationWithPassword
                        .DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain

                        '// ServerSetting - ActiveDirectoryDomainInfoList
                        .ActiveDirectoryDomainInfoList = New V34Param.CActiveDirectoryDomainInfoList()
                        For iDestIndex = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                            .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(iDestIndex), Nothing))
                        Next

                        '// ServerSetting - AuthenticationServerInfoList
                        iWrite = 1
                        .AuthenticationServerInfoList = New V34Param.CAuthenticationServerInfoList
                        Dim strServerType As String = Nothing
                        ' Only the "Server" auth type adds real server entries; any other type
                        ' leaves the list to placeholders alone.
                        If strAuthType = "Server" Then
                            strServerType = source.AuthMode.ServerSetting.ServerType
                            ' A server type matching none of these cases adds nothing, leaves
                            ' iWrite at 1, and yields twenty placeholders.
                            Select Case strServerType
                                Case "ActiveDirectory"
                                    ' For Active Directory the default server is the default
                                    ' domain name, whereas Nds and Ntlm use the slot number "1" of
                                    ' their single primary entry.
                                    .DefaultServer = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain
                                    .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))

                                    iWrite = 2
                                    ' The iDestIndex < 19 check admits at most 19 domains, so
                                    ' together with the primary entry in slot 1 the list never
                                    ' passes 20. For example, 3 domains fill slots 1 to 4 and
                                    ' leave iWrite at 5; 25 domains add only the first 19 and
                                    ' leave iWrite at 21.
                                    For iDestIndex = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                                        If iDestIndex < 19 Then
                                            .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(iDestIndex)))
                                            iWrite = iWrite + 1
                                        End If
                                    Next

                                Case "Nds"
                                    ' Nds and Ntlm have exactly one primary entry, so the next
                                    ' free slot becomes 2.
                                    .DefaultServer = "1"
                                    .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                    iWrite = 2
                                Case "Ntlm"
                                    .DefaultServer = "1"
                                    .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                    iWrite = 2
                            End Select
                        End If
                        ' When the Active Directory branch has already filled slot 20, iWrite is
                        ' 21 and no placeholder is added. Otherwise the placeholders from iWrite
                        ' to 20 bring the total to exactly twenty entries. For example, with
                        ' iWrite = 5, slots 5 to 20 add 16 entries.
                        If iWrite <= 20 Then
                            For iDestIndex = iWrite To 20
                                objAuthenticationServerInfoDefault = New V34Param.CAuthenticationServerInfo()
                                ' Each placeholder's Index is its slot number as text, for example
                                ' "7" for slot 7.
                                objAuthenticationServerInfoDefault.Index = iDestIndex.ToString()
                                .AuthenticationServerInfoList.Add(objAuthenticationServerInfoDefault)
                            Next

                        End If
                    End With
                End With
                '// TrackMode
                With .TrackMode
                    ' TrackMode, PublicUserSetting and the limit blocks below are copied field by
                    ' field. Only the V30 string flags are converted to Booleans; the other
                    ' values, including Password, are assigned as they are.
                    .TrackType = source.TrackMode.TrackType
                End With
                '// PublicUserSetting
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
                    '// FunctionLimit
                    With .FunctionLimit
                        ' The same six function limits as the server setting, converted with
                        ' ChengeBoolean, so an empty V30 flag becomes False.
                        .IsEnablePrint = CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrint)
                        .IsEnableScan = CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableScan)
                        .IsEnablePrintSend = CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrintSend)
                        .IsEnableCopy = CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableCopy)
                        .IsEnableFaxSend = CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableFaxSend)
                        .IsEnableBox = CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableBox)
                    End With
                    '// TotalPrint
                    With .TotalPrint
                        ' Limit is copied unchanged; only the on/off flag is converted.
                        .Limit = source.PublicUserSetting.TotalPrint.Limit
                        .IsLimitOn = CCommon.ChengeBoolean(source.PublicUserSetting.TotalPrint.LimitOn)
                    End With
                    '// BwPrint
                    With .BwPrint
                        .IsLimitOn = CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.LimitOn)
                        .IsPrint = CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.Print)
                        .Limit = source.PublicUserSetting.BwPrint.Limit
                    End With
                    '// ColorPrint
                    With .ColorPrint
                        .IsLimitOn = CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.LimitOn)
                        .IsPrint = CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.Print)
                        .Limit = source.PublicUserSetting.ColorPrint.Limit
                    End With
                    '// ColorSend
                    With .ColorSend
                        .IsSend = CCommon.ChengeBoolean(source.PublicUserSetting.ColorSend.Send)
                    End With
                End With
            End With

            Return dest
        End Function

        ''' <summary>
        ''' Copies one Active Directory domain entry. It fills the caller's object when one is given
        ''' and otherwise creates one, which the ByRef parameter also hands back. Entry stays in the
        ''' V30 form here, unlike the overload that builds a server-list entry.
        ''' </summary>
        Public Shared Function ConvertList(ByVal objV30ActiveDirectoryDomainInfo As V30Param.CActiveDirectoryDomainInfo, ByRef objV34ActiveDirectoryDomainInfo As V34Param.CActiveDirectoryDomainInfo) As V34Param.CActiveDirectoryDomainInfo

            If objV34ActiveDirectoryDomainInfo Is Nothing Then
                objV34ActiveDirectoryDomainInfo = New V34Param.CActiveDirectoryDomainInfo()
            End If
            With objV34ActiveDirectoryDomainInfo
                .Index = objV30ActiveDirectoryDomainInfo.Index
                .Entry = objV30ActiveDirectoryDomainInfo.Entry
                .ActiveDirectoryDomain = objV30ActiveDirectoryDomainInfo.ActiveDirectoryDomain
            End With
            Return objV34ActiveDirectoryDomainInfo
        End Function

        ''' <summary>
        ''' Builds the primary authentication-server entry in slot "1", marked as registered.
        ''' ServerName comes from the domain, the NDS tree or the NTLM domain, depending on the
        ''' server type. An unmatched server type returns a new entry with no fields set, although
        ''' ConvertItem calls this only for the three handled types.
        ''' </summary>
        Public Shared Function ConvertList(ByVal objV30ServerSetting As V30Param.CServerSetting) As V34Param.CAuthenticationServerInfo
            Dim objV34AuthenticationServerInfo As New V34Param.CAuthenticationServerInfo()

            With objV34AuthenticationServerInfo
                Select Case objV30ServerSetting.ServerType
                    Case "ActiveDirectory"
                        .Index = "1"
                        .IsEntryInfo = True
                        .ServerName = objV30ServerSetting.ActiveDirectoryDomain
                        .ServerType = "ActiveDirectory"
                        .ActiveDirectoryInfo.ActiveDirectoryDomain = objV30ServerSetting.ActiveDirectoryDomain
                        ' Passing the property ByRef writes the adjusted flag back to it after
                        ' SetEditFlag returns.
                        Call SetEditFlag(.EditFlag)
                    Case "Nds"
                        .Index = "1"
                        .IsEntryInfo = True
                        .ServerType = "Nds"
                        .ServerName = objV30ServerSetting.NdsTree
                        .NdsInfo.NdsTree = objV30ServerSetting.NdsTree
                        .NdsInfo.NdsContext = objV30ServerSetting.NdsContext
                        Call SetEditFlag(.EditFlag)
                    Case "Ntlm"
                        .Index = "1"
                        .IsEntryInfo = True
                        .ServerType = "Ntlm"
                        .ServerName = objV30ServerSetting.NtlmDomain
                        .NtlmInfo.NtlmDomain = objV30ServerSetting.NtlmDomain
                        Call SetEditFlag(.EditFlag)
                End Select
            End With
            Return objV34AuthenticationServerInfo
        End Function

        ''' <summary>
        ''' Turns one Active Directory domain into a server-list entry. The Index comes from the
        ''' source rather than from the slot position, and IsEntryInfo is converted from the Entry
        ''' string, so an empty Entry gives False.
        ''' </summary>
        Public Shared Function ConvertList(ByVal objV30ActiveDirectoryDomainInfo As V30Param.CActiveDirectoryDomainInfo) As V34Param.CAuthenticationServerInfo
            Dim objV34AuthenticationServerInfo As New V34Param.CAuthenticationServerInfo()
            With objV34AuthenticationServerInfo
                .Index = objV30ActiveDirectoryDomainInfo.Index
                .IsEntryInfo = CCommon.ChengeBoolean(objV30ActiveDirectoryDomainInfo.Entry)
                .ServerType = "ActiveDirectory"
                .ServerName = objV30ActiveDirectoryDomainInfo.ActiveDirectoryDomain
                .ActiveDirectoryInfo.ActiveDirectoryDomain = objV30ActiveDirectoryDomainInfo.ActiveDirectoryDomain
                Call SetEditFlag(.EditFlag)
            End With
            Return objV34AuthenticationServerInfo
        End Function

        ''' <summary>
        ''' Only INIT is changed, to DEFAULT; every other flag the new entry starts with is left as
        ''' it is.
        ''' </summary>
        Private Shared Sub SetEditFlag(ByRef enmEditFlag As DataObjectV34.Device.Common.CEnumDefine.EEditFlag)
            Select Case enmEditFlag
                Case DataObjectV34.Device.Common.CEnumDefine.EEditFlag.INIT
                    enmEditFlag = DataObjectV34.Device.Common.CEnumDefine.EEditFlag.DEFAULT

            End Select
        End Sub


    End Class

End Namespace
