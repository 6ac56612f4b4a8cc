' Converts v4 user-authentication settings into the v3 form. ConvertItem fills dest, creating it
' if Nothing, one section at a time: common mode, auth mode with its server settings and function
' limits, track mode, and the public user settings with their print and send limits. ConvertList
' converts a single Active Directory domain entry and is called once per entry of the domain list.
' The server type is the one value translated rather than copied: the v4 name "NdsOverTcpIp"
' becomes "Nds", and every other field transfers unchanged.
Option Strict On
Option Explicit On
Option Infer On


#Region "NameSpace"


Namespace V401toV31.UserAuth


    '''=============================================================================
    ''' <summary>
    ''' CAuthSetting
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CAuthSetting

#Region "Method"
        ''' <summary>
        ''' Convert Class CAuthSetting item
        ''' </summary>
        ''' <param name="source">CAuthSetting(v04.00.01)</param>
        ''' <param name="dest">CAuthSetting(v03.01)</param>
        ''' <returns>CAuthSetting(v03.01)</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function ConvertItem(ByVal source As v4.DataObjectV401.Device.UserAuth.CAuthSetting, ByRef dest As v3.DataObjectV31.Device.UserAuth.CAuthSetting) As v3.DataObjectV31.Device.UserAuth.CAuthSetting
            ' Loop counter for the Active Directory domain list below.
            Dim _Index As Integer = 0
            If dest Is Nothing Then
                dest = New v3.DataObjectV31.Device.UserAuth.CAuthSetting
            End If
            ' The nested blocks are written in place and not created by this method, so they must
            ' already exist on both dest and source. These blocks are CommonMode, AuthMode,
            ' ServerSetting, FunctionLimit, TrackMode, PublicUserSetting and its limit blocks.
            With dest
                'set convert for CommonMode
                With .CommonMode
                    .LimitAction = source.CommonMode.LimitAction
                    .IsNoAuthPrintOn = source.CommonMode.IsNoAuthPrintOn
                    .IsNoAuthPullScanOn = source.CommonMode.IsNoAuthPullScanOn
                End With
                'set convert for AuthMode
                With .AuthMode
                    .AuthType = source.AuthMode.AuthType
                    .IsListOn = source.AuthMode.IsListOn
                    .AssignedAuthUser = source.AuthMode.AssignedAuthUser

                    .IsPublicUser = source.AuthMode.IsPublicUser
                    'ver4.0.1追加
                    .IsBoxAdmin = source.AuthMode.IsBoxAdmin

                    'set convert for ServerSetting
                    With .ServerSetting
                        ' The v3 model names the NDS server type "Nds", so the v4 value
                        ' "NdsOverTcpIp" is renamed on the way across; any other string, including
                        ' Nothing, is copied as it is.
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

                        'ver4.0.1追加
                        .DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain

                        ' The destination list is replaced by a new one on every call, so domains
                        ' already held by dest are discarded rather than merged. Entries are
                        ' appended in source order: three source domains yield three entries at
                        ' positions 0 to 2. An empty source list runs the loop zero times and
                        ' leaves an empty list.
                        .ActiveDirectoryDomainInfoList = New v3.DataObjectV31.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList
                        For _Index = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1 Step 1
                            .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Item(_Index)))
                        Next
                        ' set convert for FunctionLimit
                        With .FunctionLimit
                            ' The six function-limit flags of the server setting are copied one by
                            ' one; the public user's FunctionLimit below is a separate block
                            ' copied the same way.
                            .IsEnablePrint = source.AuthMode.ServerSetting.FunctionLimit.IsEnablePrint
                            .IsEnableScan = source.AuthMode.ServerSetting.FunctionLimit.IsEnableScan
                            .IsEnablePrintSend = source.AuthMode.ServerSetting.FunctionLimit.IsEnablePrintSend
                            .IsEnableCopy = source.AuthMode.ServerSetting.FunctionLimit.IsEnableCopy
                            .IsEnableFaxSend = source.AuthMode.ServerSetting.FunctionLimit.IsEnableFaxSend
                            .IsEnableBox = source.AuthMode.ServerSetting.FunctionLimit.IsEnableBox
                        End With
                    End With

                End With
                'set convert for TrackMode
                With .TrackMode
                    .TrackType = source.TrackMode.TrackType
                End With
                'set convert for PublicUserSetting
                With .PublicUserSetting
                    ' Public user identity, track assignment and password are copied verbatim;
                    ' OverWritePassword is transferred as its own value and does not decide here
                    ' whether Password is copied.
                    .AuthNo = source.PublicUserSetting.AuthNo
                    .UserType = source.PublicUserSetting.UserType
                    .Address = source.PublicUserSetting.Address
                    .UserName = source.PublicUserSetting.UserName
                    .OverWritePassword = source.PublicUserSetting.OverWritePassword
                    .Password = source.PublicUserSetting.Password
                    .TargetTrackType = source.PublicUserSetting.TargetTrackType
                    .TrackID = source.PublicUserSetting.TrackID
                    .TrackName = source.PublicUserSetting.TrackName
                    ' set convert for FunctionLimit
                    With .FunctionLimit
                        .IsEnablePrint = source.PublicUserSetting.FunctionLimit.IsEnablePrint
                        .IsEnableScan = source.PublicUserSetting.FunctionLimit.IsEnableScan
                        .IsEnablePrintSend = source.PublicUserSetting.FunctionLimit.IsEnablePrintSend
                        .IsEnableCopy = source.PublicUserSetting.FunctionLimit.IsEnableCopy
                        .IsEnableFaxSend = source.PublicUserSetting.FunctionLimit.IsEnableFaxSend
                        .IsEnableBox = source.PublicUserSetting.FunctionLimit.IsEnableBox
                    End With
                    ' set convert for TotalPrint
                    With .TotalPrint
                        ' Limit and IsLimitOn are copied independently, so a limit value is kept
                        ' even when the limit is switched off; the black-and-white and color print
                        ' blocks below follow the same rule.
                        .Limit = source.PublicUserSetting.TotalPrint.Limit
                        .IsLimitOn = source.PublicUserSetting.TotalPrint.IsLimitOn
                    End With
                    ' set convert for BwPrint
                    With .BwPrint
                        .IsLimitOn = source.PublicUserSetting.BwPrint.IsLimitOn
                        .IsPrint = source.PublicUserSetting.BwPrint.IsPrint
                        .Limit = source.PublicUserSetting.BwPrint.Limit
                    End With
                    ' set convert for ColorPrint
                    With .ColorPrint
                        .IsLimitOn = source.PublicUserSetting.ColorPrint.IsLimitOn
                        .IsPrint = source.PublicUserSetting.ColorPrint.IsPrint
                        .Limit = source.PublicUserSetting.ColorPrint.Limit
                    End With
                    ' set convert for ColorSend
                    With .ColorSend
                        ' For color sending only the IsSend flag is carried across.
                        .IsSend = source.PublicUserSetting.ColorSend.IsSend
                    End With
                End With


            End With
            Return dest

        End Function
        ''' <summary>
        ''' Convert List of ActiveDirectoryDomainInfo
        ''' </summary>
        ''' <param name="source">source value(v04.00.01)</param>
        ''' <returns>result value after conver(v03.01)</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function ConvertList(ByVal source As v4.DataObjectV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As v3.DataObjectV31.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            ' Despite its name this converts one domain entry, not a list; a new v3 object is
            ' created per call, so entries in the rebuilt list never share instances with each
            ' other or with the source.
            Dim _Item As New v3.DataObjectV31.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            With _Item
                .Index = source.Index
                .Entry = source.Entry
                .ActiveDirectoryDomain = source.ActiveDirectoryDomain
            End With
            Return _Item
        End Function


#End Region


    End Class
End Namespace


#End Region
