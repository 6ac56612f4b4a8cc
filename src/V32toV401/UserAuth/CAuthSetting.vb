' Copies a device authentication setting from the V32 data object into the V401 data object, and
' creates the destination when none is supplied. ConvertItem walks the source section by section.
' It copies plain values directly and passes on/off values through Common.CCommon.ChengeBoolean.
' The ConvertList overloads build single entries: one copies Active Directory domain entries into
' the V401 domain list, and the other two build V401 authentication server entries from either the
' server setting or a domain entry. SetEditFlag marks each built server entry as new, and the
' server list is padded with numbered blank entries to twenty in total.
Option Explicit On
Option Strict On
Imports DataObjectV32 = DRADEVIO.bt.psa.v3.DataObjectV32
Imports DRADEVIO.bt.psa.v4.DataObjectV401
Imports DRADEVIO.bt.psa.v4.DataConvertV401

Namespace V32toV401.UserAuth
    ''' <summary>
    ''' 機器認証情報をV32からvV40へ変換を行うクラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CAuthSetting
        ''' <summary>
        ''' 機器認証情報をV32からV40へ変換を行う
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DataObjectV32.Device.UserAuth.CAuthSetting, ByRef dest As DataObjectV401.Device.UserAuth.CAuthSetting) As DataObjectV401.Device.UserAuth.CAuthSetting
            ' intCount is the loop counter shared by the domain-list, server-list and padding
            ' loops below.
            Dim intCount As Integer = 0

            ' dest is ByRef, so a destination created here is handed back through the argument as
            ' well as the return value. An existing destination is filled in place and keeps any
            ' members this method does not assign.
            If (dest Is Nothing) Then
                dest = New DataObjectV401.Device.UserAuth.CAuthSetting()
            End If
            Dim strAuthType As String
            Dim intAuthInfoIndex As Integer
            With dest
                ' The top-level edit flag goes through Common.CCommon.GetEditFlag, whereas the
                ' server entries built below get their flags from SetEditFlag.
                .EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)
                With .CommonMode
                    .LimitAction = source.CommonMode.LimitAction
                    .IsNoAuthPrintOn = Common.CCommon.ChengeBoolean(source.CommonMode.NoAuthPrintOn)
                    .IsNoAuthPullScanOn = Common.CCommon.ChengeBoolean(source.CommonMode.NoAuthPullScanOn)
                End With
                With .AuthMode
                    ' The authentication type is kept in a local so the server-list branch further
                    ' down can test it from inside the nested With blocks.
                    strAuthType = source.AuthMode.AuthType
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
                            ' IsEnableScanToUsb is copied as is, while the other function limits
                            ' go through ChengeBoolean.
                            .IsEnableScanToUsb = source.AuthMode.ServerSetting.FunctionLimit.IsEnableScanToUsb
                        End With
                        .ServerType = source.AuthMode.ServerSetting.ServerType
                        .ActiveDirectoryDomain = source.AuthMode.ServerSetting.ActiveDirectoryDomain
                        .NtlmDomain = source.AuthMode.ServerSetting.NtlmDomain
                        .NdsTree = source.AuthMode.ServerSetting.NdsTree
                        .NdsContext = source.AuthMode.ServerSetting.NdsContext
                        .AuthenticationWithPassword = source.AuthMode.ServerSetting.AuthenticationWithPassword
                        .DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain
                        ' A fresh list replaces whatever dest held, so domains are not appended
                        ' twice when an existing destination is reused. Each item is a new object
                        ' because Nothing is passed as the target.
                        .ActiveDirectoryDomainInfoList = New DataObjectV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList()
                        For intCount = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                            .ActiveDirectoryDomainInfoList.Add( _
                                ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(intCount), Nothing))
                        Next
                        ' intAuthInfoIndex is the number of the next server-list slot to fill. It
                        ' stays at 1 when no real server entry is built, and the padding below
                        ' then creates all twenty slots.
                        intAuthInfoIndex = 1

                        ' The server list is also rebuilt from scratch, and every path below
                        ' leaves it with exactly twenty entries.
                        .AuthenticationServerInfoList = New DataObjectV401.Device.UserAuth.Parameter.CAuthenticationServerInfoList()

                        ' Only the "Server" authentication type with a server type of
                        ' ActiveDirectory, Nds or Ntlm produces real entries. Any other
                        ' combination leaves DefaultServer untouched and fills the list with blank
                        ' slots only.
                        If strAuthType = "Server" Then
                            Dim strServerType As String = source.AuthMode.ServerSetting.ServerType

                            If strServerType = "ActiveDirectory" Then

                                ' For Active Directory the default server comes from the default
                                ' domain value, while Nds and Ntlm below always point at slot "1".
                                .DefaultServer = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain

                                ' The server setting itself becomes the first entry, with Index
                                ' "1", and the configured domains follow it.
                                .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                intAuthInfoIndex = 2
                                For intCount = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                                    ' Capping the domain entries at 19 keeps the total at twenty
                                    ' with the first entry. With 3 domains the counter ends at 5
                                    ' and slots 5 to 20 are padded. With 25 domains only the first
                                    ' 19 are added, the counter ends at 21 and nothing is padded.
                                    If intCount < 19 Then
                                        ' Each domain entry keeps the Index from its source rather
                                        ' than the slot counter; only the padding entries are
                                        ' numbered from intAuthInfoIndex.
                                        .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(intCount)))
                                        intAuthInfoIndex += 1
                                    End If
                                Next

                            ElseIf strServerType = "Nds" Then
                                ' NDS and NTLM carry a single server, so slot "1" is the default
                                ' and padding starts at slot 2, giving one real entry and 19 blank
                                ' ones.
                                .DefaultServer = "1"
                                .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                intAuthInfoIndex = 2
                            ElseIf strServerType = "Ntlm" Then
                                .DefaultServer = "1"
                                .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                intAuthInfoIndex = 2
                            End If
                        End If

                        ' The guard skips padding once all twenty slots are used, which happens
                        ' when 19 domain entries were added.
                        If intAuthInfoIndex <= 20 Then
                            For intCount = intAuthInfoIndex To 20
                                ' Each padding entry is an empty server object whose only assigned
                                ' value is its slot number as a string, such as "7". Its edit flag
                                ' is not passed through SetEditFlag.
                                Dim objV401AuthenticationServerInfo As New DataObjectV401.Device.UserAuth.Parameter.CAuthenticationServerInfo()
                                objV401AuthenticationServerInfo.Index = intCount.ToString()
                                .AuthenticationServerInfoList.Add(objV401AuthenticationServerInfo)
                            Next
                        End If
                    End With
                End With

                With .TrackMode
                    .TrackType = source.TrackMode.TrackType
                End With
                ' The public user section is copied field by field. Strings, including the
                ' password, go across unchanged, and only the on/off values use ChengeBoolean.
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
                    With .FunctionLimit
                        .IsEnablePrint = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrint)
                        .IsEnableScan = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableScan)
                        .IsEnablePrintSend = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrintSend)
                        .IsEnableCopy = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableCopy)
                        .IsEnableFaxSend = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableFaxSend)
                        .IsEnableBox = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableBox)
                        .IsEnableScanToUsb = source.PublicUserSetting.FunctionLimit.IsEnableScanToUsb
                    End With
                    With .TotalPrint
                        ' Print limits are copied unchanged, while their on/off switches go
                        ' through ChengeBoolean.
                        .Limit = source.PublicUserSetting.TotalPrint.Limit
                        .IsLimitOn = Common.CCommon.ChengeBoolean(source.PublicUserSetting.TotalPrint.LimitOn)
                    End With
                    With .BwPrint
                        .IsLimitOn = Common.CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.LimitOn)
                        .IsPrint = Common.CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.Print)
                        .Limit = source.PublicUserSetting.BwPrint.Limit
                    End With
                    With .ColorPrint
                        .IsLimitOn = Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.LimitOn)
                        .IsPrint = Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.Print)
                        .Limit = source.PublicUserSetting.ColorPrint.Limit
                    End With
                    With .ColorSend
                        .IsSend = Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorSend.Send)
                    End With
                End With
            End With
            Return dest
        End Function


        ''' <summary>
        ''' Authentication Server Information List conversion
        ''' </summary>
        ''' <param name="objV32ActiveDirectoryDomainInfo">The Active Directory Domain Information</param>
        ''' <param name="objV401ActiveDirectoryDomainInfo">The Active Directory Domain Information in V401 format</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Overloads Public Shared Function ConvertList(ByVal objV32ActiveDirectoryDomainInfo As DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo, _
                            ByRef objV401ActiveDirectoryDomainInfo As DataObjectV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DataObjectV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            ' A target can be supplied to fill in place. ConvertItem always passes Nothing, so
            ' each call there returns a new object.
            If objV401ActiveDirectoryDomainInfo Is Nothing Then
                objV401ActiveDirectoryDomainInfo = New DataObjectV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo()
            End If

            With objV401ActiveDirectoryDomainInfo
                .Index = objV32ActiveDirectoryDomainInfo.Index
                ' Entry is copied unchanged here, whereas the server-list overload converts the
                ' same value with ChengeBoolean into IsEntryInfo.
                .Entry = objV32ActiveDirectoryDomainInfo.Entry
                .ActiveDirectoryDomain = objV32ActiveDirectoryDomainInfo.ActiveDirectoryDomain
            End With
            Return objV401ActiveDirectoryDomainInfo
        End Function

        ''' <summary>
        ''' Authentication Server Information List conversion
        ''' </summary>
        ''' <param name="objV30ServerSetting">The Authentication Server setting</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Overloads Public Shared Function ConvertList(ByVal objV30ServerSetting As DataObjectV32.Device.UserAuth.Parameter.CServerSetting) As DataObjectV401.Device.UserAuth.Parameter.CAuthenticationServerInfo

            ' A new entry is built on every call, so callers never share an instance between list
            ' slots.
            Dim objV401AuthenticationServerInfo As New DataObjectV401.Device.UserAuth.Parameter.CAuthenticationServerInfo()

            With objV401AuthenticationServerInfo
                ' For a server type other than ActiveDirectory, Nds or Ntlm, no branch runs and
                ' the entry comes back with no index, name or type. ConvertItem calls this only
                ' after matching one of the three types.
                Dim strServerType As String = objV30ServerSetting.ServerType

                If strServerType = "ActiveDirectory" Then
                    ' The single server always takes slot "1" and is marked as an entry, and
                    ' ConvertItem adds it first, so it sits at the head of the list.
                    .Index = "1"
                    .IsEntryInfo = True
                    ' ServerName repeats the type-specific value: the domain here, and the NDS
                    ' tree or NTLM domain in the other branches.
                    .ServerName = objV30ServerSetting.ActiveDirectoryDomain
                    .ServerType = "ActiveDirectory"
                    .ActiveDirectoryInfo.ActiveDirectoryDomain = objV30ServerSetting.ActiveDirectoryDomain
                    ' The flag is passed ByRef, so the value SetEditFlag chooses is stored back on
                    ' the entry.
                    SetEditFlag(.EditFlag)
                ElseIf strServerType = "Nds" Then
                    .Index = "1"
                    .IsEntryInfo = True
                    .ServerType = "Nds"
                    .ServerName = objV30ServerSetting.NdsTree
                    .NdsInfo.NdsTree = objV30ServerSetting.NdsTree
                    .NdsInfo.NdsContext = objV30ServerSetting.NdsContext
                    SetEditFlag(.EditFlag)
                ElseIf strServerType = "Ntlm" Then
                    .Index = "1"
                    .IsEntryInfo = True
                    .ServerType = "Ntlm"
                    .ServerName = objV30ServerSetting.NtlmDomain
                    .NtlmInfo.NtlmDomain = objV30ServerSetting.NtlmDomain
                    SetEditFlag(.EditFlag)
                End If
            End With
            Return objV401AuthenticationServerInfo
        End Function

        ''' <summary>
        ''' Authentication Server Information List conversion
        ''' </summary>
        ''' <param name="objV30ActiveDirectoryDomainInfo">The Active Directory Domain Information</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Overloads Public Shared Function ConvertList(ByVal objV30ActiveDirectoryDomainInfo As DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DataObjectV401.Device.UserAuth.Parameter.CAuthenticationServerInfo
            Dim objV401AuthenticationServerInfo As New DataObjectV401.Device.UserAuth.Parameter.CAuthenticationServerInfo()

            With objV401AuthenticationServerInfo
                ' Index and entry state come from the domain entry itself, so these entries are
                ' numbered by the source data rather than by their position in the list.
                .Index = objV30ActiveDirectoryDomainInfo.Index
                .IsEntryInfo = Common.CCommon.ChengeBoolean(objV30ActiveDirectoryDomainInfo.Entry)
                .ServerType = "ActiveDirectory"
                .ServerName = objV30ActiveDirectoryDomainInfo.ActiveDirectoryDomain
                .ActiveDirectoryInfo.ActiveDirectoryDomain = objV30ActiveDirectoryDomainInfo.ActiveDirectoryDomain
                SetEditFlag(.EditFlag)
            End With
            Return objV401AuthenticationServerInfo
        End Function

        ''' <summary>
        ''' set editflag data.
        ''' </summary>
        ''' <param name="enmEditFlag">editflag data of the object.</param>
        ''' <remarks></remarks>
        Private Shared Sub SetEditFlag(ByRef enmEditFlag As DataObjectV401.Device.Common.CEnumDefine.EEditFlag)
            ' Only eNoChange is replaced with eNew. Any other flag value is left as it was, so an
            ' entry that already carries a different state keeps it.
            Select Case enmEditFlag
                Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eNoChange
                    enmEditFlag = DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eNew
            End Select
        End Sub
    End Class
End Namespace
