' Copies a V40 user authentication setting into the V32 model. ConvertItem walks the nested groups
' (common mode, authentication mode with its server settings and function limits, track mode, and
' the public user's limits) and copies each field unchanged. ConvertList turns one Active
' Directory domain entry into its V32 form for the domain list. Only the top-level object is
' created when missing; each nested group on dest is written through and must already exist.
Option Strict On
Option Explicit On
Imports DRADEVIO.bt.psa.v3.DataObjectV32

Namespace V40toV32.UserAuth

    Public Class CAuthSetting
        ''' <summary>
        ''' V40→V32のデータ変換をする
        ''' </summary>
        ''' <param name="source">変換元</param>
        ''' <param name="dest">変換先</param>
        ''' <returns>変換されたデータオブジェクト</returns>
        Public Shared Function ConvertItem(ByVal source As DataObjectV40.Device.UserAuth.CAuthSetting, _
                                                  ByRef dest As v3.DataObjectV32.Device.UserAuth.CAuthSetting) _
                                      As v3.DataObjectV32.Device.UserAuth.CAuthSetting
            Dim i As Integer = 0

            ' dest is ByRef, so an object created here is also returned through the argument.
            ' source is read without checks and must not be Nothing.
            If dest Is Nothing Then
                dest = New v3.DataObjectV32.Device.UserAuth.CAuthSetting()
            End If

            With dest
                ' CommonMode and the other groups below are assigned into, not created, so a dest
                ' that lacks any of them fails when that group is reached.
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

                        ' The domain list is rebuilt from nothing on every call. Entries already
                        ' in dest are discarded, and the result holds exactly the source's
                        ' entries.
                        .ActiveDirectoryDomainInfoList = New v3.DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList()
                        ' Each source entry goes through ConvertList, which converts a single
                        ' entry. Order is kept, so two source domains give the same two domains at
                        ' the same positions, and an empty source list leaves the new list empty.
                        For i = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                            .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(i)))
                        Next

                        ' These seven flags mirror the ones copied for the public user below, but
                        ' each group is read from its own source object.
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

                With .PublicUserSetting
                    .AuthNo = source.PublicUserSetting.AuthNo
                    .UserType = source.PublicUserSetting.UserType
                    ' Address, name and password are copied as plain values with no
                    ' transformation, alongside the OverWritePassword flag that governs the
                    ' password.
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

                    ' Each print limit pairs a numeric Limit with its IsLimitOn switch. Both are
                    ' copied, so a limit value is kept even when its switch is off.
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

            ConvertItem = dest

        End Function

        ''' <summary>
        ''' ActiveDirectoryDomainInfoListを変換する
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) _
                                          As v3.DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

            ' Creating a new V32 entry on each call means list items are never shared with an
            ' earlier conversion.
            Dim dest As New v3.DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo()
            With dest
                .Index = source.Index
                .Entry = source.Entry
                .ActiveDirectoryDomain = source.ActiveDirectoryDomain
            End With

            ' Index, Entry and the domain name are the only fields carried over.
            ConvertList = dest

        End Function

    End Class

End Namespace
