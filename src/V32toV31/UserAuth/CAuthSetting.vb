' Copies V32 user-authentication settings into the V31 model. ConvertItem walks the common mode,
' the auth mode with its server settings, the track mode and the public-user setting, writing into
' dest's existing nested objects. Only the Active Directory domain list is rebuilt, and
' ConvertList produces each of its entries.
Option Strict On
Option Explicit On
Imports DRADEVIO.bt.psa.v3
Namespace V32toV31.UserAuth
    Public Class CAuthSetting
        Public Shared Function ConvertItem(ByVal source As DataObjectV32.Device.UserAuth.CAuthSetting, ByRef dest As DataObjectV31.Device.UserAuth.CAuthSetting) As DataObjectV31.Device.UserAuth.CAuthSetting
            ' dest is ByRef, so a new object created here reaches the caller's variable. An
            ' existing object is overwritten in place, keeping any field not copied below.
            If dest Is Nothing Then dest = New DataObjectV31.Device.UserAuth.CAuthSetting
            With dest
                ' CommonMode, AuthMode, ServerSetting, FunctionLimit, TrackMode and the
                ' public-user sub-objects are never created here. dest must already hold them, or
                ' the assignments into them fail.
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
                        .ServerType = source.AuthMode.ServerSetting.ServerType
                        .ActiveDirectoryDomain = source.AuthMode.ServerSetting.ActiveDirectoryDomain
                        .NtlmDomain = source.AuthMode.ServerSetting.NtlmDomain
                        .NdsTree = source.AuthMode.ServerSetting.NdsTree
                        .NdsContext = source.AuthMode.ServerSetting.NdsContext
                        .AuthenticationWithPassword = source.AuthMode.ServerSetting.AuthenticationWithPassword
                        .DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain
                        ' The domain list is replaced on every call, so earlier entries in dest
                        ' are discarded. For example, a source list of 2 domains yields a V31 list
                        ' of exactly 2, in the same order.
                        .ActiveDirectoryDomainInfoList = New DataObjectV31.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList
                        ' An empty source list makes this loop run zero times, which leaves the
                        ' new list empty.
                        For i As Integer = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                            .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(i)))
                        Next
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
                ' Public-user fields, including the password and the overwrite flag, are copied
                ' verbatim. Each print limit is copied together with its on flag, so a limit and
                ' its switch always come from the same source entry.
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
                    End With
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
        ''' Converts a single domain entry, not a list, and always returns a new V31 object holding
        ''' the source's index, entry and domain.
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DataObjectV31.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            Dim dest As New DataObjectV31.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            With dest
                .Index = source.Index
                .Entry = source.Entry
                .ActiveDirectoryDomain = source.ActiveDirectoryDomain
            End With
            Return dest
        End Function
    End Class
End Namespace
