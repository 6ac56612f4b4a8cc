' Converts user authentication settings from V322 to V31. ConvertItem fills the caller's V31
' object, or a new one, section by section: common mode, then auth mode with its server setting
' and function limits, then track mode, then the public user. It calls ConvertList once for each
' Active Directory domain entry. Values are copied one to one, except that the server type
' "NdsOverTcpIp" becomes "Nds". All other nested objects on dest are written in place and must
' already exist. Only the domain list is created anew.
Imports V322UserAuth = DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth
Imports V31UserAuth = DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth
Imports V322Parameter = DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter
Imports V31Parameter = DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter

Namespace V322toV31.UserAuth
Public Class CAuthSetting
    ''' <summary>
    ''' Because dest is ByRef, a new object created when dest is Nothing also reaches the caller's
    ''' variable.
    ''' </summary>
    Public Shared Function ConvertItem(ByVal source As V322UserAuth.CAuthSetting, ByRef dest As V31UserAuth.CAuthSetting) As V31UserAuth.CAuthSetting

        If dest Is Nothing Then
            dest = New V31UserAuth.CAuthSetting
        End If

        ' Loop index for the Active Directory domain list below.
        Dim i As Integer = 0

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
                '3.1调整
                .IsBoxAdmin=source.AuthMode.IsBoxAdmin
                With .ServerSetting

                    ' V31 has no separate NDS-over-TCP/IP value, so only this exact string is
                    ' renamed to "Nds". Every other value, such as "Ntlm", passes through
                    ' unchanged.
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
                    '3.1调整
                    .DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain

                    ' A new list replaces whatever dest held, so no old entries survive. For
                    ' example, a source with two domains gives exactly two converted entries, in
                    ' source order.
                    .ActiveDirectoryDomainInfoList=new V31Parameter.CActiveDirectoryDomainInfoList
                    for i = 0 to source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count-1
                            .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(i)))
                    Next
                    ' Server-side function limits are copied flag by flag. The public user's
                    ' limits further down follow the same pattern.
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

            ' Public user identity fields, including the password, are copied verbatim.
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

                ' Total, black-and-white and color print limits each keep their own limit value
                ' and on/off flag.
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

                ' Only the IsSend flag is copied for color sending.
                With .ColorSend
                    .IsSend = source.PublicUserSetting.ColorSend.IsSend

                End With

            End With

        End With

        Return dest
    End Function

    ''' <summary>
    ''' Builds a new V31 entry from one source domain entry by copying Index, Entry and the domain
    ''' name. ConvertItem calls it once per element.
    ''' </summary>
    Public Shared Function ConvertList(ByVal source As V322Parameter.CActiveDirectoryDomainInfo) As V31Parameter.CActiveDirectoryDomainInfo
            dim item as V31Parameter.CActiveDirectoryDomainInfo = New V31Parameter.CActiveDirectoryDomainInfo
            
            With item
                .Index = source.Index
                .Entry=source.Entry
                .ActiveDirectoryDomain=source.ActiveDirectoryDomain
            End With

            Return item
     End Function
End Class

End Namespace
