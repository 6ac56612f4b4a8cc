' Converts a V34 authentication setting into V401 form. ConvertItem fills the caller's dest, or a
' new one, section by section: edit flag, common mode, auth mode with its server setting, track
' mode and public user setting. Text flags become Booleans through CCommon.ChengeBoolean. The
' authentication server list always ends with 20 entries: for "Server" auth, the first entry comes
' from the server setting, up to 19 Active Directory domains may follow, and numbered blank
' entries fill the rest. Three ConvertList overloads build single entries, and SetEditFlag turns
' MoveInCurSetting into Insert on each built server entry.
Imports DRADEVIO.bt.psa.v4
Imports System.String

' --------------------------------------------------------------------------------------------
''' <summary>CAuthSetting</summary>
''' <remarks>V34からV401に変換を行うクラス</remarks>
' --------------------------------------------------------------------------------------------
Namespace V34toV401.UserAuth
Public Class CAuthSetting
    ' ----------------------------------------------------------------------------------------
    ''' <summary>ConvertItem</summary>
    ''' <param name="source">変換元となるModelInterface項目のオブジェクト</param>
    ''' <param name="dest">変換先となるModelInterface項目のオブジェクト</param>
    ''' <returns>V401に変換後のＭｏｄｅｌＩｎｔｅｒｆａｃｅ項目</returns>
    ''' <remarks>V34のModelInterface項目をV401のModelInterface項目に変換</remarks>
    Public Shared Function ConvertItem(ByVal source As DataObjectV34.Device.UserAuth.CAuthSetting, _
            ByRef dest As v4.DataObjectV401.Device.UserAuth.CAuthSetting) As v4.DataObjectV401.Device.UserAuth.CAuthSetting
        ' intIndex is shared by the domain-copy loop, the capped domain loop and the blank-filler
        ' loop; each For resets it.
        Dim intIndex As Integer = 0
        ' Holds the source auth type so the server-list decision further down does not depend on
        ' the value already written to dest.
        Dim strAuthType As String
        ' intCnt is the index that the first blank filler entry will take; every entry added
        ' before the filler raises it by one.
        Dim intCnt As Integer

        ' dest is ByRef, so a newly created object also reaches the caller's variable. With a
        ' reused dest, only the fields assigned below are overwritten.
        If dest Is Nothing Then
            dest = New v4.DataObjectV401.Device.UserAuth.CAuthSetting()
        End If

        With dest
            ' The edit flag is mapped by member name; see CCommon.GetEditFlag for unmatched
            ' values.
            .EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)
            ' ===========================================
            ' CommonMode
            ' ===========================================
            With .CommonMode
                .LimitAction = source.CommonMode.LimitAction
                ' Each V34 text flag becomes False when empty and otherwise goes through CBool, so
                ' text such as "yes" would raise InvalidCastException.
                .IsNoAuthPrintOn = Common.CCommon.ChengeBoolean(source.CommonMode.NoAuthPrintOn)
                .IsNoAuthPullScanOn = Common.CCommon.ChengeBoolean(source.CommonMode.NoAuthPullScanOn)
            End With

            ' ===========================================
            ' AuthMode
            ' ===========================================
            With .AuthMode
                strAuthType = source.AuthMode.AuthType
                .AuthType = source.AuthMode.AuthType
                .IsListOn = Common.CCommon.ChengeBoolean(source.AuthMode.ListOn)
                .AssignedAuthUser = source.AuthMode.AssignedAuthUser
                .IsPublicUser = Common.CCommon.ChengeBoolean(source.AuthMode.PublicUser)
                .IsBoxAdmin = Common.CCommon.ChengeBoolean(source.AuthMode.BoxAdmin)

                ' ===========================================
                ' ServerSetting
                ' ===========================================
                With .ServerSetting
                    With .FunctionLimit
                        .IsEnablePrint = Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrint)
                        .IsEnableScan = Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableScan)
                        .IsEnableFaxSend = Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableFaxSend)
                        .IsEnableCopy = Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableCopy)
                        .IsEnablePrintSend = Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrintSend)
                        .IsEnableBox = Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableBox)
                        ' These two limits are assigned as they are, without ChengeBoolean, unlike
                        ' the six flags above.
                        .IsEnableAddressManualInput = source.AuthMode.ServerSetting.FunctionLimit.IsEnableAddressManualInput
                        .IsEnableScanToUsb = source.AuthMode.ServerSetting.FunctionLimit.IsEnableScanToUsb
                    End With

                    .ServerType = source.AuthMode.ServerSetting.ServerType
                    .ActiveDirectoryDomain = source.AuthMode.ServerSetting.ActiveDirectoryDomain
                    .NtlmDomain = source.AuthMode.ServerSetting.NtlmDomain
                    .NdsTree = source.AuthMode.ServerSetting.NdsTree
                    .NdsContext = source.AuthMode.ServerSetting.NdsContext
                    .AuthenticationWithPassword = source.AuthMode.ServerSetting.AuthenticationWithPassword
                    .DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain

                    ' The domain list is replaced rather than appended to, so entries in a reused
                    ' dest are discarded. Every source domain is copied, with no cap, unlike the
                    ' server list below.
                    .ActiveDirectoryDomainInfoList = New v4.DataObjectV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList()
                    For intIndex = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                        ' Passing Nothing makes ConvertList allocate a new domain entry for each
                        ' source element.
                        .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(intIndex), Nothing))
                    Next

                    ' 1 means no server entry added yet, so without server auth the filler
                    ' produces entries 1 to 20.
                    intCnt = 1
                    .AuthenticationServerInfoList = New v4.DataObjectV401.Device.UserAuth.Parameter.CAuthenticationServerInfoList()
                    ' Only the exact auth type "Server" produces entries from the server setting;
                    ' any other type gets 20 blank entries.
                    If strAuthType = "Server" Then
                        ' A server type other than these three leaves intCnt at 1, giving 20 blank
                        ' entries.
                        Select Case source.AuthMode.ServerSetting.ServerType

                            Case "ActiveDirectory"
                                ' Active Directory uses the default domain name as the default
                                ' server, while Nds and Ntlm use "1", the Index of the first
                                ' entry.
                                .DefaultServer = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain
                                ' This first entry always has Index "1" and IsEntryInfo True.
                                .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                intCnt = 2
                                For intIndex = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                                    ' The cap of 19 domains keeps the list at 20 entries together
                                    ' with the first one. With 25 domains, elements 0 to 18 are
                                    ' added, intCnt ends at 21 and the rest are dropped. These
                                    ' entries keep the source's own Index, not their position.
                                    If intIndex < 19 Then
                                        .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(intIndex)))
                                        intCnt = intCnt + 1
                                    End If
                                Next
                            Case "Nds"
                                .DefaultServer = "1"
                                .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                intCnt = 2

                            Case "Ntlm"
                                .DefaultServer = "1"
                                .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                intCnt = 2
                        End Select
                    End If

                    ' Blank entries run from intCnt to 20, so the list reaches 20 entries. For
                    ' example, 3 domains give intCnt 5 and blanks 5 to 20.
                    If intCnt <= 20 Then
                        For intIndex = intCnt To 20
                            Dim objServerInfo As New DataObjectV401.Device.UserAuth.Parameter.CAuthenticationServerInfo()
                            ' Index is stored as text holding the entry's position.
                            objServerInfo.Index = intIndex.ToString
                            .AuthenticationServerInfoList.Add(objServerInfo)
                        Next
                    End If

                End With
            End With

            ' ===========================================
            ' TrackMode
            ' ===========================================
            With .TrackMode
                ' Track mode carries a single value, copied without change.
                .TrackType = source.TrackMode.TrackType
            End With

            ' ===========================================
            ' PublicUserSetting
            ' ===========================================
            With .PublicUserSetting
                ' Public user fields are copied as they are; only the flags in the sub-sections
                ' below go through ChengeBoolean.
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

                With .FunctionLimit
                    .IsEnablePrint = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrint)
                    .IsEnableScan = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableScan)
                    .IsEnablePrintSend = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrintSend)
                    .IsEnableCopy = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableCopy)
                    .IsEnableFaxSend = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableFaxSend)
                    .IsEnableBox = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableBox)
                    ' As in the server function limit, these two are assigned directly.
                    .IsEnableAddressManualInput = source.PublicUserSetting.FunctionLimit.IsEnableAddressManualInput
                    .IsEnableScanToUsb = source.PublicUserSetting.FunctionLimit.IsEnableScanToUsb
                End With
                With .TotalPrint
                    ' Limit is copied as is, while LimitOn is converted from text.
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
    ''' Copies Index, Entry and domain into a V401 domain entry. dest is ByRef and is allocated when
    ''' Nothing, so the caller's variable also receives it.
    ''' </summary>
    Public Shared Function ConvertList(ByVal source As DataObjectV34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo _
            , ByRef dest As v4.DataObjectV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As v4.DataObjectV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

        If dest Is Nothing Then
            dest = New v4.DataObjectV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo()
        End If

        With dest
            .Index = source.Index
            .Entry = source.Entry
            .ActiveDirectoryDomain = source.ActiveDirectoryDomain
        End With
        Return dest
    End Function

    ''' <summary>
    ''' Builds the first server-list entry from the server setting: Index "1", marked as an entry,
    ''' with ServerName taken from the domain, the NDS tree or the NTLM domain, depending on type. A
    ''' server type other than these three returns the entry as its constructor left it.
    ''' </summary>
    Public Shared Function ConvertList(ByVal source As DataObjectV34.Device.UserAuth.Parameter.CServerSetting) As v4.DataObjectV401.Device.UserAuth.Parameter.CAuthenticationServerInfo

        Dim objauthenticationServerInfo As New DataObjectV401.Device.UserAuth.Parameter.CAuthenticationServerInfo()

        With objauthenticationServerInfo
            Select Case source.ServerType
                Case "ActiveDirectory"
                    .Index = "1"
                    .IsEntryInfo = True
                    .ServerName = source.ActiveDirectoryDomain
                    .ServerType = "ActiveDirectory"
                    .ActiveDirectoryInfo.ActiveDirectoryDomain = source.ActiveDirectoryDomain
                    ' SetEditFlag changes the new entry's flag only if the constructor left it at
                    ' MoveInCurSetting.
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

        Return objauthenticationServerInfo
    End Function

    ''' <summary>
    ''' Builds an Active Directory server entry from one domain entry. Its Index comes from the
    ''' source rather than from its position in the list.
    ''' </summary>
    Public Shared Function ConvertList(ByVal source As DataObjectV34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As v4.DataObjectV401.Device.UserAuth.Parameter.CAuthenticationServerInfo
        Dim objauthenticationServerInfo As New DataObjectV401.Device.UserAuth.Parameter.CAuthenticationServerInfo()

        With objauthenticationServerInfo
            .Index = source.Index
            ' ChengeBoolean turns empty text into False.
            .IsEntryInfo = Common.CCommon.ChengeBoolean(source.Entry)
            ' ServerType is fixed, because this overload only handles Active Directory domains.
            .ServerType = "ActiveDirectory"
            .ServerName = source.ActiveDirectoryDomain
            .ActiveDirectoryInfo.ActiveDirectoryDomain = source.ActiveDirectoryDomain
            SetEditFlag(.EditFlag)
        End With

        Return objauthenticationServerInfo
    End Function

    ' ----------------------------------------------------------------------------------------
    ''' <summary>SetEditFlag</summary>
    ''' <param name="enmEditFlag">変換する内容</param>
    ''' <remarks>内容を変換</remarks>
    Private Shared Sub SetEditFlag(ByRef enmEditFlag As DataObjectV401.Device.Common.CEnumDefine.EEditFlag)
        ' Only MoveInCurSetting is rewritten, to Insert; every other value is left as is. If the
        ' argument is a property, VB copies it in and writes it back after the call, so the
        ' caller's EditFlag is updated either way.
        Select Case enmEditFlag
            Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.MoveInCurSetting
                enmEditFlag = DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Insert
        End Select
    End Sub
End Class
End Namespace
