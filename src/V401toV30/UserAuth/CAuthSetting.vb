' Converts a user authentication setting from the v4.01 data objects to the v3.0 ones. ConvertItem
' walks the common mode, the auth mode with its server settings, the track mode and the public
' user settings, copying each value into the matching nested object of dest. ConvertList turns a
' single Active Directory domain entry into its v3.0 form and is called once per entry while the
' domain list is rebuilt. The server type is the only value that can change during the copy.
' Everything else, passwords included, passes through unchanged. Nested objects on both sides are
' accessed without checks and must exist.
Namespace V401toV30.UserAuth
    Public Class CAuthSetting

#Region "Shared Functions"

        ''' <summary>
        ''' 情報変換
        ''' </summary>
        ''' <param name="source">変換元オブジェクト</param>
        ''' <param name="dest">変換後オブジェクト</param>
        ''' <returns>変換後オブジェクト</returns>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.CAuthSetting, _
                                                 ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CAuthSetting) _
                                                 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CAuthSetting
            ' Because dest is ByRef, a newly created object also replaces the caller's Nothing. An
            ' existing dest is overwritten field by field and keeps its nested objects.
            If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CAuthSetting()
            With dest
                ' These With blocks write into dest's existing sub-objects rather than creating
                ' new ones, so each must already be non-Nothing.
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
                        ' The string NdsOverTcpIp is rewritten to Nds for the v3.0 object. Any
                        ' other server type string is copied unchanged.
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
                        ' The domain list is always rebuilt from scratch, discarding entries dest
                        ' already held. With three source entries the new list holds three
                        ' converted entries in the same order, and zero entries leave it empty.
                        .ActiveDirectoryDomainInfoList = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList()
                        Dim index As Integer = 0
                        For index = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                            .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(index)))
                        Next
                        ' This FunctionLimit belongs to ServerSetting and is a separate object
                        ' from the public user's FunctionLimit copied below.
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
                    ' OverWritePassword and Password are copied verbatim, and the conversion does
                    ' not interpret either one.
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
                    ' Each print quota keeps its limit and on/off flag exactly as in the source.
                    ' The black-and-white and colour blocks also carry their IsPrint permission.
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
        ''' 一覧情報変換
        ''' </summary>
        ''' <param name="source">変換元オブジェクト</param>
        ''' <returns>変換後オブジェクト</returns>
        Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) _
                            As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            ' Always returns a new object and copies Index, Entry and the domain name unchanged,
            ' so dest never shares entries with the source.
            Dim retAuthInfo As New DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo()
            With retAuthInfo
                .Index = source.Index
                .Entry = source.Entry
                .ActiveDirectoryDomain = source.ActiveDirectoryDomain
            End With
            Return retAuthInfo
        End Function

#End Region

    End Class
End Namespace
