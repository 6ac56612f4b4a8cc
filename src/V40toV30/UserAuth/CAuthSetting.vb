' Copies a V40 user-authentication setting into its V30 counterpart without changing any values.
' ConvertItem walks the common mode, the authentication mode with its server settings and function
' limits, the tracking mode and the public-user settings. It writes each of these onto sub-objects
' that the V30 object already holds. ConvertList turns a single V40 Active Directory domain entry
' into a V30 one, and ConvertItem calls it once per entry while rebuilding the domain list.
Imports DRADEVIO.bt.psa.v3

Namespace V40toV30.UserAuth
    Public Class CAuthSetting

#Region "Public Methods"

        ''' <summary>
        ''' convert V40 DataObjectV40.Device.UserAuth.CAuthSetting to V30 DataObjectV30.Device.UserAuth.CAuthSetting
        ''' </summary>
        Public Shared Function ConvertItem( _
            ByVal source As DataObjectV40.Device.UserAuth.CAuthSetting, ByRef dest As DataObjectV30.Device.UserAuth.CAuthSetting _
        ) As DataObjectV30.Device.UserAuth.CAuthSetting
            ' Loop counter for copying the Active Directory domain entries below.
            Dim intIndex As Integer = 0
            ' dest is ByRef, so when the caller passes Nothing, the new V30 object is written back
            ' to the caller's variable as well as returned.
            If dest Is Nothing Then
                dest = New DataObjectV30.Device.UserAuth.CAuthSetting
            End If

            With dest
                ' The nested V30 groups such as CommonMode, AuthMode and PublicUserSetting are not
                ' created here; their existing instances are overwritten member by member.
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
                        ' A new list always replaces the one in dest, so earlier entries are
                        ' discarded and the result holds exactly the source's entries in order.
                        ' For example, two V40 domains produce two V30 entries at positions 0 and
                        ' 1, and an empty source leaves an empty list.
                        .ActiveDirectoryDomainInfoList = New DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList
                        For intIndex = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1 Step 1
                            .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Item(intIndex)))
                        Next
                        ' These function limits belong to the server setting and are separate from
                        ' the public user's own FunctionLimit, which is copied further down.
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

                ' Public-user credentials, including the password and its overwrite flag, are
                ' copied exactly as stored in the V40 object.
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

                    ' The total, black-and-white and color print limits are copied independently;
                    ' no check ties the per-color limits to the total.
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

            ' Returns the same instance that is now stored in the caller's dest variable.
            Return dest
        End Function
        ''' <summary>
        ''' Converts one domain-info entry, not a collection. It always returns a new V30 object
        ''' carrying the source's Index, Entry and domain name.
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            Dim tmpActiveDirectoryDomainInfo As DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo = New DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            With tmpActiveDirectoryDomainInfo
                .Index = source.Index
                .Entry = source.Entry
                .ActiveDirectoryDomain = source.ActiveDirectoryDomain
            End With
            Return tmpActiveDirectoryDomainInfo
        End Function


#End Region

    End Class
End Namespace
