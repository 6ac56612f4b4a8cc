' Converts user authentication settings from the V34 data object to the V322 one. ConvertItem
' walks the common mode, the authentication mode with its server settings, the tracking mode and
' the public user sections. It copies each field into the matching nested object that dest already
' holds, and only the server type string is changed along the way. The Active Directory domain
' list is rebuilt entry by entry through ConvertList, which turns one V34 domain record into a new
' V322 record.
Namespace V34toV322.UserAuth

    Public Class CAuthSetting

        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.CAuthSetting, ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CAuthSetting) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CAuthSetting
            ' i serves only as the index for the Active Directory domain loop below.
            Dim i As Integer = 0

            ' Because dest is ByRef, a Nothing argument is replaced by a new instance that the
            ' caller also sees; otherwise the existing object is overwritten in place.
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CAuthSetting
            End If

            ' Nested sections such as CommonMode and AuthMode are written into the instances dest
            ' already holds; none of them is created here.
            With dest

                'CommonMode
                With .CommonMode
                    .LimitAction = source.CommonMode.LimitAction
                    .IsNoAuthPrintOn = source.CommonMode.IsNoAuthPrintOn
                    .IsNoAuthPullScanOn = source.CommonMode.IsNoAuthPullScanOn
                End With

                'AuthMode
                With .AuthMode
                    .AuthType = source.AuthMode.AuthType
                    .IsListOn = source.AuthMode.IsListOn
                    .AssignedAuthUser = source.AuthMode.AssignedAuthUser
                    .IsPublicUser = source.AuthMode.IsPublicUser
                    .IsBoxAdmin = source.AuthMode.IsBoxAdmin

                    With .ServerSetting
                        ' The server type is the only value rewritten: a source of "NdsOverTcpIp"
                        ' becomes "Nds" in V322, and any other value is copied unchanged.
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

                        ' A new list replaces whatever dest held, so earlier domain entries are
                        ' dropped; each source entry is then converted and appended in index
                        ' order, keeping positions aligned.
                        .ActiveDirectoryDomainInfoList = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList

                        For i = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                            .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(i)))
                        Next

                        ' The server-side function limits are copied flag by flag, including the
                        ' scan-to-USB and manual address input flags.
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

                'TrackMode
                With .TrackMode
                    .TrackType = source.TrackMode.TrackType
                End With

                'PublicUserSetting
                With .PublicUserSetting
                    ' Public user identity, password and tracking fields are copied verbatim, with
                    ' no validation or change of format.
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
                        .IsEnableAddressManualInput = source.PublicUserSetting.FunctionLimit.IsEnableAddressManualInput
                        .IsEnableScanToUsb = source.PublicUserSetting.FunctionLimit.IsEnableScanToUsb
                    End With

                    ' Print limits come over as separate total, black-and-white and colour blocks,
                    ' each keeping its on/off switch beside its limit value.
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

                    'ColorSend
                    With .ColorSend
                        ' Only IsSend is copied for colour sending.
                        .IsSend = source.PublicUserSetting.ColorSend.IsSend
                    End With

                End With

            End With

            Return dest
        End Function

        ''' <summary>
        ''' Active Directoryドメイン情報リストの変換処理
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            ' Converts one domain record per call; ConvertItem calls it once for each list
            ' element. Index, Entry and the domain name go into a fresh object each time, so the
            ' result never shares an instance with dest's earlier list.
            Dim dest As New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            With dest
                .Index = source.Index
                .Entry = source.Entry
                .ActiveDirectoryDomain = source.ActiveDirectoryDomain
            End With
            Return dest
        End Function

    End Class

End Namespace
