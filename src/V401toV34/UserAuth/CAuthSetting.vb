' Converts the V401 user authentication settings into the V34 form. ConvertItem walks the nested
' groups and copies each field across: common mode, auth mode with its server setting and function
' limits, track mode, and the public user settings with their print and send limits. It writes
' into the sub-objects the destination already holds rather than replacing them. Only two values
' are not copied verbatim. The server type maps one V401 name to a V34 name, and the Active
' Directory domain list is rebuilt as a new list, entry by entry, through ConvertList.
Imports DRADEVIO.bt.psa.v4.DataObjectV34
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device
Imports DataObjectV401 = DRADEVIO.bt.psa.v4.DataObjectV401
Imports DataObjectV34 = DRADEVIO.bt.psa.v4.DataObjectV34

Namespace V401toV34.UserAuth
    Public Class CAuthSetting
        ''' <summary>
        ''' CConvertDevice.DataDataToV34 calls this with Nothing as dest, in which case a new V34
        ''' setting is created and returned. A caller that passes an existing object gets it filled
        ''' in place and returned as the same instance. The source and every nested group it reads
        ''' must be non-Nothing, since none is checked.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DataObjectV401.Device.UserAuth.CAuthSetting, _
                                           ByRef dest As DataObjectV34.Device.UserAuth.CAuthSetting) As DataObjectV34.Device.UserAuth.CAuthSetting
            Dim returnValue As DataObjectV34.Device.UserAuth.CAuthSetting
            ' Loop counter for the domain list copy below; its initial zero is overwritten by the
            ' For statement.
            Dim index As Integer = 0
            If dest Is Nothing Then dest = New DataObjectV34.Device.UserAuth.CAuthSetting

            With dest
                ' The nested With blocks write into dest's existing CommonMode, AuthMode,
                ' TrackMode and PublicUserSetting objects and their inner groups, so those
                ' sub-objects must already exist on dest.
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

                        ' The V401 value NdsOverTcpIp is stored as Nds in V34, and any other
                        ' string, including Nothing, passes through unchanged. For example, a
                        ' source server type of NdsOverTcpIp yields Nds.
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
                        ' The domain list is replaced with a new empty list before filling, so
                        ' entries the destination already had are dropped rather than merged. A
                        ' source list with two entries yields exactly two new V34 entries in the
                        ' same order.
                        .ActiveDirectoryDomainInfoList = New DataObjectV34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList
                        ' The source list must exist. An empty one leaves the new list empty,
                        ' because the loop then runs from 0 to -1 and never executes.
                        For index = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                            .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(index)))
                        Next
                        With .FunctionLimit
                            .IsEnablePrint = source.AuthMode.ServerSetting.FunctionLimit.IsEnablePrint
                            .IsEnableScan = source.AuthMode.ServerSetting.FunctionLimit.IsEnableScan
                            .IsEnablePrintSend = source.AuthMode.ServerSetting.FunctionLimit.IsEnablePrintSend
                            .IsEnableCopy = source.AuthMode.ServerSetting.FunctionLimit.IsEnableCopy
                            .IsEnableFaxSend = source.AuthMode.ServerSetting.FunctionLimit.IsEnableFaxSend
                            .IsEnableBox = source.AuthMode.ServerSetting.FunctionLimit.IsEnableBox
                            .IsEnableScanToUsb = source.AuthMode.ServerSetting.FunctionLimit.IsEnableScanToUsb
                            .IsEnableAddressManualInput = source.AuthMode.ServerSetting.FunctionLimit.IsEnableAddressManualInput
                        End With
                    End With
                End With
                With .TrackMode
                    .TrackType = source.TrackMode.TrackType
                End With
                With .PublicUserSetting


                    ' Public user identity, password and tracking fields are copied as they are,
                    ' with no translation between the two versions.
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
                        .IsEnablePrint = source.PublicUserSetting.FunctionLimit.IsEnablePrint
                        .IsEnableScan = source.PublicUserSetting.FunctionLimit.IsEnableScan
                        .IsEnablePrintSend = source.PublicUserSetting.FunctionLimit.IsEnablePrintSend
                        .IsEnableCopy = source.PublicUserSetting.FunctionLimit.IsEnableCopy
                        .IsEnableFaxSend = source.PublicUserSetting.FunctionLimit.IsEnableFaxSend
                        .IsEnableBox = source.PublicUserSetting.FunctionLimit.IsEnableBox
                        .IsEnableAddressManualInput = source.PublicUserSetting.FunctionLimit.IsEnableAddressManualInput
                        .IsEnableScanToUsb = source.PublicUserSetting.FunctionLimit.IsEnableScanToUsb
                    End With
                    ' Each print group keeps its limit value and its on/off switch together. The
                    ' black-and-white and colour groups also carry their IsPrint flag, while
                    ' colour send carries only IsSend.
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
            returnValue = dest
            Return returnValue
        End Function

        ''' <summary>
        ''' Converts a single domain info entry into a new V34 object, copying its index, entry and
        ''' domain. Each call returns a separate instance, so the rebuilt list never shares entries
        ''' with the source.
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As DataObjectV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DataObjectV34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            Dim returnValue As DataObjectV34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            Dim dest As New DataObjectV34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo()
            With dest
                .Index = source.Index
                .Entry = source.Entry
                .ActiveDirectoryDomain = source.ActiveDirectoryDomain
            End With
            returnValue = dest
            Return returnValue
        End Function

    End Class
End Namespace
