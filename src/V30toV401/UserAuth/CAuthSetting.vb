' Builds the V4.01 authentication setting from a V3.0 one. ConvertItem walks the source section by
' section: common mode, auth mode with its server settings, track mode and public-user setting. It
' copies plain values and turns text flags into Booleans through CCommon.ChengeBoolean. The
' ConvertList overloads handle the list-shaped parts: one copies an Active Directory domain entry,
' and two build authentication-server entries, one from the main server setting and one from each
' extra domain. ConvertItem always ends with a 20-entry server list and pads unused slots with
' blank entries.
Option Strict On
Option Explicit On


Imports CV30 = DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity
Imports CV401 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity
Imports CC30 = DRADEVIO.bt.psa.v3.DataConvertV30
Imports CC401 = DRADEVIO.bt.psa.v4.DataConvertV401
Imports DV30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports DV401 = DRADEVIO.bt.psa.v4.DataObjectV401

Namespace V30toV401.UserAuth

    Public Class CAuthSetting

        ''' <summary>
        ''' Old to New
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DV30.Device.UserAuth.CAuthSetting, _
                                           ByRef dest As DV401.Device.UserAuth.CAuthSetting) As DV401.Device.UserAuth.CAuthSetting
            ' intInd is reused as the loop counter for the domain copy, the server list and the
            ' padding loop.
            Dim intInd As Integer = 0

            ' The caller's variable receives the new object through ByRef. Nested sections such as
            ' CommonMode, AuthMode and ServerSetting are written into but not created here, so a
            ' new V4.01 object must already hold them.
            If dest Is Nothing Then dest = New DV401.Device.UserAuth.CAuthSetting
            Dim ret As DV401.Device.UserAuth.CAuthSetting
            With dest
                ' Every source section read below, including each FunctionLimit, TotalPrint and
                ' print/send block, is used without a Nothing check. A partial V3.0 object
                ' therefore throws NullReferenceException.
                .EditFlag = CC401.UnityToUnity.V30toV401.Common.CCommon.GetEditFlag(source.EditFlag)

                ' CommonModeの設定
                With .CommonMode
                    .LimitAction = source.CommonMode.LimitAction
                    .IsNoAuthPrintOn = CC401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.CommonMode.NoAuthPrintOn)
                    .IsNoAuthPullScanOn = CC401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.CommonMode.NoAuthPullScanOn)
                End With

                With .AuthMode
                    ' authType is captured here so that the later test for "Server" does not have
                    ' to reach back through source.AuthMode inside the nested With blocks.
                    Dim authType As String = source.AuthMode.AuthType

                    ' AuthModeの設定
                    .AuthType = source.AuthMode.AuthType
                    .IsListOn = CC401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.AuthMode.ListOn)
                    .AssignedAuthUser = source.AuthMode.AssignedAuthUser
                    .IsPublicUser = CC401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.AuthMode.PublicUser)
                    .IsBoxAdmin = CC401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.AuthMode.BoxAdmin)

                    With .ServerSetting

                        ' FunctionLimitの設定
                        With .FunctionLimit
                            .IsEnablePrint = CC401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrint)
                            .IsEnableScan = CC401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableScan)
                            .IsEnableFaxSend = CC401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableFaxSend)
                            .IsEnableCopy = CC401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableCopy)
                            .IsEnablePrintSend = CC401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrintSend)
                            .IsEnableBox = CC401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableBox)
                        End With

                        ' ServerSettingの設定
                        .ServerType = source.AuthMode.ServerSetting.ServerType
                        .ActiveDirectoryDomain = source.AuthMode.ServerSetting.ActiveDirectoryDomain
                        .NtlmDomain = source.AuthMode.ServerSetting.NtlmDomain
                        .NdsTree = source.AuthMode.ServerSetting.NdsTree
                        .NdsContext = source.AuthMode.ServerSetting.NdsContext
                        .AuthenticationWithPassword = source.AuthMode.ServerSetting.AuthenticationWithPassword
                        .DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain

                        ' ActiveDirectoryDomainInfolistの設定
                        .ActiveDirectoryDomainInfoList = New DataObjectV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList()
                        ' This copy keeps every domain entry, with no limit on count. The server
                        ' list below, by contrast, takes at most 19 of them.
                        For intInd = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                            ' Passing Nothing makes ConvertList create a new domain entry for each
                            ' item.
                            .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Item(intInd), Nothing))
                        Next

                        ' 認証サーバを作成します。
                        Dim index As Integer = 1

                        ' index is the next 1-based server slot still unused. It starts at 1, so
                        ' when no server entry is added, the padding fills all 20 slots with
                        ' blanks.
                        .AuthenticationServerInfoList = New DataObjectV401.Device.UserAuth.Parameter.CAuthenticationServerInfoList
                        ' Server entries are built only when the authentication type is "Server".
                        ' For any other type, or an unrecognised server type, the list is left to
                        ' the padding loop.
                        If authType = "Server" Then
                            Select Case source.AuthMode.ServerSetting.ServerType
                                Case "ActiveDirectory"
                                    ' For Active Directory the default server is the default
                                    ' domain name, whereas Nds and Ntlm point at slot "1".
                                    .DefaultServer = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain
                                    .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                    index = 2
                                    ' Slot 1 holds the main domain, so at most 19 extra domains
                                    ' fit and later ones are dropped. For example, 3 extra domains
                                    ' give four entries and index 5, and the padding then adds
                                    ' entries numbered 5 to 20.
                                    For intInd = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                                        If (intInd < 19) Then
                                            .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Item(intInd)))
                                            index = index + 1
                                        End If
                                    Next
                                Case "Nds"
                                    ' Nds and Ntlm have a single server in slot 1, so padding
                                    ' starts at 2.
                                    .DefaultServer = "1"
                                    .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                    index = 2
                                Case "Ntlm"
                                    .DefaultServer = "1"
                                    .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                    index = 2
                            End Select
                        End If

                        ' index exceeds 20 only when 19 extra domains were added, and in that case
                        ' the list already holds 20 entries.
                        If index <= 20 Then
                            Dim objAuthSvr As DataObjectV401.Device.UserAuth.Parameter.CAuthenticationServerInfo
                            For intInd = index To 20
                                objAuthSvr = New DataObjectV401.Device.UserAuth.Parameter.CAuthenticationServerInfo
                                ' A blank entry carries only its slot number as text, for example
                                ' "7"; every other field keeps the V4.01 default.
                                objAuthSvr.Index = intInd.ToString
                                .AuthenticationServerInfoList.Add(objAuthSvr)
                            Next
                        End If
                    End With
                End With

                ' TrackModeの設定
                With .TrackMode
                    .TrackType = source.TrackMode.TrackType
                End With

                ' PublicUserSettingの設定
                With .PublicUserSetting
                    ' Public-user values are copied as they are, the password included. Only the
                    ' function limits and the print and send flags below are turned from text into
                    ' Booleans.
                    .AuthNo = source.PublicUserSetting.AuthNo
                    .UserType = source.PublicUserSetting.UserType
                    .Address = source.PublicUserSetting.Address
                    .UserName = source.PublicUserSetting.UserName
                    .OverWritePassword = source.PublicUserSetting.OverWritePassword
                    .Password = source.PublicUserSetting.Password
                    .TargetTrackType = source.PublicUserSetting.TargetTrackType
                    .TrackID = source.PublicUserSetting.TrackID
                    .TrackName = source.PublicUserSetting.TrackName
                    With .FunctionLimit
                        .IsEnablePrint = CC401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrint)
                        .IsEnableScan = CC401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableScan)
                        .IsEnablePrintSend = CC401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrintSend)
                        .IsEnableCopy = CC401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableCopy)
                        .IsEnableFaxSend = CC401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableFaxSend)
                        .IsEnableBox = CC401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableBox)
                    End With
                    With .TotalPrint
                        ' Limit values are copied without conversion, while on/off flags go
                        ' through ChengeBoolean, so an empty flag means False.
                        .Limit = source.PublicUserSetting.TotalPrint.Limit
                        .IsLimitOn = CC401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.PublicUserSetting.TotalPrint.LimitOn)
                    End With
                    With .BwPrint
                        .IsLimitOn = CC401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.LimitOn)
                        .IsPrint = CC401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.Print)
                        .Limit = source.PublicUserSetting.BwPrint.Limit
                    End With
                    With .ColorPrint
                        .IsLimitOn = CC401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.LimitOn)
                        .IsPrint = CC401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.Print)
                        .Limit = source.PublicUserSetting.ColorPrint.Limit
                    End With
                    With .ColorSend
                        .IsSend = CC401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorSend.Send)
                    End With
                End With
            End With
            ' The object stored in dest is the one returned, so callers may use either the ByRef
            ' argument or the result.
            ret = dest
            Return ret
        End Function

        ''' <summary>
        ''' Copies one Active Directory domain entry field for field and creates the V4.01 entry
        ''' when the ByRef argument is Nothing. Entry stays text here, unlike the server-list
        ''' overload below, which turns it into a Boolean.
        ''' </summary>
        Public Shared Function ConvertList(ByVal objV30ActiveDirectoryDomainInfo As DV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo, _
                                           ByRef objV401ActiveDirectoryDomainInfo As DV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            If objV401ActiveDirectoryDomainInfo Is Nothing Then objV401ActiveDirectoryDomainInfo = New DV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            Dim ret As DV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            With objV401ActiveDirectoryDomainInfo
                .Index = objV30ActiveDirectoryDomainInfo.Index
                .Entry = objV30ActiveDirectoryDomainInfo.Entry
                .ActiveDirectoryDomain = objV30ActiveDirectoryDomainInfo.ActiveDirectoryDomain
            End With
            ret = objV401ActiveDirectoryDomainInfo
            Return ret
        End Function

        ''' <summary>
        ''' Builds server slot 1 from the main server setting. Each known type takes ServerName from
        ''' the same source field it stores in its type-specific info object. An unknown ServerType
        ''' returns an entry with all defaults. ActiveDirectoryInfo, NdsInfo and NtlmInfo are
        ''' written but not created here, so a new entry must already hold them.
        ''' </summary>
        Public Shared Function ConvertList(ByVal objV30ServerSetting As DV30.Device.UserAuth.Parameter.CServerSetting) As DV401.Device.UserAuth.Parameter.CAuthenticationServerInfo
            Dim objV401AuthenticationServerInfo As New DV401.Device.UserAuth.Parameter.CAuthenticationServerInfo
            With objV401AuthenticationServerInfo
                Select Case objV30ServerSetting.ServerType
                    Case "ActiveDirectory"
                        .Index = "1"
                        .IsEntryInfo = True
                        .ServerName = objV30ServerSetting.ActiveDirectoryDomain
                        .ServerType = "ActiveDirectory"
                        .ActiveDirectoryInfo.ActiveDirectoryDomain = objV30ServerSetting.ActiveDirectoryDomain
                        ' The edit flag is adjusted last, after the fields are set; SetEditFlag
                        ' only rewrites Replace to Add.
                        SetEditFlag(.EditFlag)

                    Case "Nds"
                        .Index = "1"
                        .IsEntryInfo = True
                        .ServerType = "Nds"
                        .ServerName = objV30ServerSetting.NdsTree
                        ' For Nds the tree name doubles as the server name, and the context is
                        ' kept only in NdsInfo.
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
            Return objV401AuthenticationServerInfo
        End Function

        ''' <summary>
        ''' Builds one extra server entry for each Active Directory domain. It keeps the source's
        ''' own index text rather than renumbering, so these slot numbers come from the V3.0 data.
        ''' </summary>
        Public Shared Function ConvertList(ByVal objV30ActiveDirectoryDomainInfo As DV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DV401.Device.UserAuth.Parameter.CAuthenticationServerInfo
            Dim objV401AuthenticationServerInfo As New DV401.Device.UserAuth.Parameter.CAuthenticationServerInfo
            With objV401AuthenticationServerInfo
                .Index = objV30ActiveDirectoryDomainInfo.Index
                ' Empty Entry text becomes False, as with the other flags.
                .IsEntryInfo = CC401.UnityToUnity.V30toV401.Common.CCommon.ChengeBoolean(objV30ActiveDirectoryDomainInfo.Entry)
                .ServerType = "ActiveDirectory"
                .ServerName = objV30ActiveDirectoryDomainInfo.ActiveDirectoryDomain
                .ActiveDirectoryInfo.ActiveDirectoryDomain = objV30ActiveDirectoryDomainInfo.ActiveDirectoryDomain
                SetEditFlag(.EditFlag)
            End With
            Return objV401AuthenticationServerInfo
        End Function

        ''' <summary>
        ''' Rewrites Replace to Add through ByRef and leaves every other flag as it is, so Edit
        ''' stays Edit. The change reaches .EditFlag whether it is a field or a property, because VB
        ''' copies a ByRef property argument back after the call.
        ''' </summary>
        Private Shared Sub SetEditFlag(ByRef enmEditFlag As DV401.Device.Common.CEnumDefine.EEditFlag)
            Select Case enmEditFlag
                Case DV401.Device.Common.CEnumDefine.EEditFlag.Replace
                    enmEditFlag = DV401.Device.Common.CEnumDefine.EEditFlag.Add
            End Select

        End Sub

    End Class
End Namespace
