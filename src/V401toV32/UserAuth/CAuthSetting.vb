' Converts the user authentication settings from the V401 data objects to V32. ConvertItem walks
' the setting tree: common mode, auth mode with its server settings, track mode and the public
' user. It copies each field into the matching nested V32 object and calls ConvertList once per
' Active Directory domain entry. Like the other converters, it takes its destination ByRef,
' creating it only when it is Nothing and otherwise updating it in place. Apart from the NDS
' server type rename, values pass through unchanged.
Imports DRADEVIO.bt.psa.v3.DataObjectV32
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter
Namespace V401toV32.UserAuth
Public Class CAuthSetting
#Region "Methods"
    ''' <summary>
    ''' Nested blocks such as CommonMode, AuthMode, ServerSetting and PublicUserSetting are written
    ''' through With rather than replaced, so dest must already hold each of them; a newly created
    ''' dest relies on its constructor for that.
    ''' </summary>
    Public Overloads Shared Function ConvertItem(ByVal source As  DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CAuthSetting, ByRef dest As  DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CAuthSetting) As  DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CAuthSetting
        Dim I As Integer = 0
        If dest Is Nothing Then
            dest = New  DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CAuthSetting
        End If

        With dest
            With .CommonMode
                .LimitAction = source.CommonMode.LimitAction
                .IsNoAuthPrintOn = source.CommonMode.IsNoAuthPrintOn
                .IsNoAuthPullScanOn = source.CommonMode.IsNoAuthPullScanOn
            End With

            With .AuthMode
                .AuthType = source.AuthMode.AuthType
                .IsListOn = source.AuthMode.IsListOn
                .AssignedAuthUser = source.AuthMode.AssignedAuthUser
                .IsPublicUser = source.AuthMode.IsPublicUser
                .IsBoxAdmin = source.AuthMode.IsBoxAdmin
                With .ServerSetting
                    ' The V401 server type NdsOverTcpIp is stored as Nds in V32; any other type
                    ' string is copied as is, so a source value of Nds also ends up as Nds.
                    If source.AuthMode.ServerSetting.ServerType = "NdsOverTcpIp" Then
                        .ServerType = "Nds"
                    Else
                        .ServerType = source.AuthMode.ServerSetting.ServerType
                    End If
                    .ActiveDirectoryDomain = source.AuthMode.ServerSetting.ActiveDirectoryDomain
                    .NtlmDomain = source.AuthMode.ServerSetting.NtlmDomain
                    .NdsTree = source.AuthMode.ServerSetting.NdsTree
                    .NdsContext = source.AuthMode.ServerSetting.NdsContext
                    .AuthenticationWithPassword = source.AuthMode.ServerSetting.AuthenticationWithPassword
                    .DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain
                    ' A new list replaces whatever dest held, so repeated conversions into the
                    ' same dest do not accumulate entries; entries are converted in order, so two
                    ' V401 domains give two V32 entries at positions 0 and 1.
                    .ActiveDirectoryDomainInfoList = New  DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList
                    For I = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1 
                        .ActiveDirectoryDomainInfoList.Add(UserAuth.CAuthSetting.ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(I)))
                    Next
                    ' The server-side function limits copy seven per-function enable flags; the
                    ' public user block below carries the same seven.
                    With .FunctionLimit
                        .IsEnablePrint = source.AuthMode.ServerSetting.FunctionLimit.IsEnablePrint
                        .IsEnableScan = source.AuthMode.ServerSetting.FunctionLimit.IsEnableScan
                        .IsEnablePrintSend = source.AuthMode.ServerSetting.FunctionLimit.IsEnablePrintSend
                        .IsEnableCopy = source.AuthMode.ServerSetting.FunctionLimit.IsEnableCopy
                        .IsEnableFaxSend = source.AuthMode.ServerSetting.FunctionLimit.IsEnableFaxSend
                        .IsEnableBox = source.AuthMode.ServerSetting.FunctionLimit.IsEnableBox
                        .IsEnableScanToUsb = source.AuthMode.ServerSetting.FunctionLimit.IsEnableScanToUsb
                    End With
                End With
            End With

            With .TrackMode
                .TrackType = source.TrackMode.TrackType
            End With

            ' The public user's number, type, address, name, password fields, track assignment and
            ' function limits are copied unchanged, followed by the print and send quotas.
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
                    .IsEnablePrint = source.PublicUserSetting.FunctionLimit.IsEnablePrint
                    .IsEnableScan = source.PublicUserSetting.FunctionLimit.IsEnableScan
                    .IsEnablePrintSend = source.PublicUserSetting.FunctionLimit.IsEnablePrintSend
                    .IsEnableCopy = source.PublicUserSetting.FunctionLimit.IsEnableCopy
                    .IsEnableFaxSend = source.PublicUserSetting.FunctionLimit.IsEnableFaxSend
                    .IsEnableBox = source.PublicUserSetting.FunctionLimit.IsEnableBox
                    .IsEnableScanToUsb = source.PublicUserSetting.FunctionLimit.IsEnableScanToUsb
                End With
                ' TotalPrint has only a limit and its on switch, BwPrint and ColorPrint add an
                ' IsPrint permission, and ColorSend carries just IsSend.
                With .TotalPrint
                    .Limit = source.PublicUserSetting.TotalPrint.Limit
                    .IsLimitOn = source.PublicUserSetting.TotalPrint.IsLimitOn
                End With
                With .BwPrint
                    .IsLimitOn = source.PublicUserSetting.BwPrint.IsLimitOn
                    .IsPrint = source.PublicUserSetting.BwPrint.IsPrint
                    .Limit = source.PublicUserSetting.BwPrint.Limit
                End With
                With .ColorPrint
                    .IsLimitOn = source.PublicUserSetting.ColorPrint.IsLimitOn
                    .IsPrint = source.PublicUserSetting.ColorPrint.IsPrint
                    .Limit = source.PublicUserSetting.ColorPrint.Limit
                End With
                With .ColorSend
                    .IsSend = source.PublicUserSetting.ColorSend.IsSend
                End With
            End With

        End With
        Return dest
    End Function
    ''' <summary>
    ''' Converts a single Active Directory domain entry into a new V32 object, copying Index, Entry
    ''' and the domain name; ConvertItem calls it once per list element.
    ''' </summary>
    Public Shared Function ConvertList(ByVal source As  DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As  DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
        Dim dest As New  DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
        With dest
            .Index = source.Index
            .Entry = source.Entry
            .ActiveDirectoryDomain = source.ActiveDirectoryDomain
        End With
        Return dest
    End Function
#End Region
End Class
End Namespace
