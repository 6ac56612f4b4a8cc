' Converts user authentication settings from the v3.22 model into the v3.0 model. ConvertItem
' walks the common mode, the auth mode with its server settings, the track mode and the public
' user settings, copying each field into the matching part of the destination. It calls
' ConvertList once per Active Directory domain entry to build the new domain list. Apart from that
' list and a missing top-level destination, nothing is created: nested parts are written into the
' sub-objects the destination already holds.
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter
Namespace V322toV30.UserAuth
Public Class CAuthSetting

    Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CAuthSetting, _
                                       ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CAuthSetting) _
                                     As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CAuthSetting
        Dim iTmp As Integer = 0
        ' dest is ByRef, so a newly created object is also visible through the caller's variable;
        ' an existing object is updated in place.
        If CObj(dest) Is Nothing Then
            dest = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CAuthSetting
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
                    ' The v3.22 server type name NdsOverTcpIp is renamed to Nds for v3.0; every
                    ' other value is copied unchanged.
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

                    ' The domain list is always replaced by a new list, so any entries dest held
                    ' before are dropped. Each source entry is converted separately by
                    ' ConvertList, in order, and an empty source leaves the new list empty.
                    .ActiveDirectoryDomainInfoList = New CActiveDirectoryDomainInfoList()
                    For iTmp = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                        .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(iTmp)))
                    Next

                    ' Function limits appear twice, here for the server setting and again under
                    ' PublicUserSetting; each one is copied from its own source part.
                    With .FunctionLimit
                        .IsEnablePrint = source.AuthMode.ServerSetting.FunctionLimit.IsEnablePrint
                        .IsEnableScan = source.AuthMode.ServerSetting.FunctionLimit.IsEnableScan
                        .IsEnablePrintSend = source.AuthMode.ServerSetting.FunctionLimit.IsEnablePrintSend
                        .IsEnableCopy = source.AuthMode.ServerSetting.FunctionLimit.IsEnableCopy
                        .IsEnableFaxSend = source.AuthMode.ServerSetting.FunctionLimit.IsEnableFaxSend
                        .IsEnableBox = source.AuthMode.ServerSetting.FunctionLimit.IsEnableBox
                    End With
                End With
            End With

            With .TrackMode
                .TrackType = source.TrackMode.TrackType
            End With

            With .PublicUserSetting
                .AuthNo = source.PublicUserSetting.AuthNo
                .UserType = source.PublicUserSetting.UserType
                .Address = source.PublicUserSetting.Address
                .UserName = source.PublicUserSetting.UserName
                ' OverWritePassword and Password are copied as given; nothing here checks one
                ' against the other.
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
                End With

                With .TotalPrint
                    .Limit = source.PublicUserSetting.TotalPrint.Limit
                    .IsLimitOn = source.PublicUserSetting.TotalPrint.IsLimitOn
                End With

                ' BwPrint and ColorPrint each copy three fields, one more than TotalPrint, which
                ' has no IsPrint flag.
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
    ''' Despite its name, this converts a single domain entry. Each call creates a new v3.0 object
    ''' holding Index, Entry and the domain name, so every call returns a separate object.
    ''' </summary>
    Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) _
                                      As v3.DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
        Dim dest As New v3.DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
        With dest
            .Index = source.Index
            .Entry = source.Entry
            .ActiveDirectoryDomain = source.ActiveDirectoryDomain
        End With
        Return dest
    End Function

End Class
End Namespace
