' Copies a V32 user authentication setting into the V30 object of the same name. ConvertItem walks
' the whole tree and assigns each field directly: common mode, authentication mode with its server
' settings and function limits, tracking mode, and the public user's limits. It calls ConvertList
' once per Active Directory domain entry to build the domain list. Only the top-level destination,
' the domain list and its entries are created. Every other nested part is filled in place on
' objects the destination already holds.
Imports DRADEVIO.bt.psa.v3

Namespace V32toV30.UserAuth
    Public Class CAuthSetting

        ''' <summary>
        '''     インスタンスコンバートメソッド
        ''' </summary>
        ''' <param name="source">
        '''     コンバート元オブジェクト
        ''' </param>
        ''' <param name="dest">
        '''     コンバート先オブジェクト
        ''' </param>
        ''' <returns>
        '''     コンバート後オブジェクト
        ''' </returns>
        Public Overloads Shared Function ConvertItem(source As DataObjectV32.Device.UserAuth.CAuthSetting, ByRef dest As DataObjectV30.Device.UserAuth.CAuthSetting) As DataObjectV30.Device.UserAuth.CAuthSetting
            ' source and every nested part read below must be non-null. A Nothing dest is replaced
            ' by a new object that the caller's variable receives through ByRef and that is also
            ' returned.
            Dim objAuthSetting As DataObjectV30.Device.UserAuth.CAuthSetting
            Dim nCnt As Integer = 0

            If dest Is Nothing Then
                dest = New DataObjectV30.Device.UserAuth.CAuthSetting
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
                        .ServerType = source.AuthMode.ServerSetting.ServerType
                        .ActiveDirectoryDomain = source.AuthMode.ServerSetting.ActiveDirectoryDomain
                        .NtlmDomain = source.AuthMode.ServerSetting.NtlmDomain
                        .NdsTree = source.AuthMode.ServerSetting.NdsTree
                        .NdsContext = source.AuthMode.ServerSetting.NdsContext
                        .AuthenticationWithPassword = source.AuthMode.ServerSetting.AuthenticationWithPassword
                        .DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain
                        ' The domain list is replaced with a new empty list before filling.
                        ' Entries already on the destination are therefore dropped rather than
                        ' merged, and repeated calls never duplicate entries. An empty source list
                        ' leaves it empty, because the loop runs from 0 to -1.
                        .ActiveDirectoryDomainInfoList = New DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList
                        ' Entries keep their source order. For example, two source entries give
                        ' two new V30 entries at positions 0 and 1, each with its Index copied as
                        ' it was, not renumbered.
                        For nCnt = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                            .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Item(nCnt)))
                        Next
                        ' The server's function limits and the public user's function limits below
                        ' are separate objects with the same six flags. Each is copied from its
                        ' own counterpart in the source.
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
                    ' The password and its overwrite flag are carried across as plain values,
                    ' unchanged, with no encoding step.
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
                    ' TotalPrint copies a limit and its switch. The black-and-white and colour
                    ' blocks also copy IsPrint, and ColorSend carries only IsSend. All limits are
                    ' copied verbatim, with no range check.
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
            objAuthSetting = dest
            Return objAuthSetting
        End Function


        ''' -------------------------------------------------------------------------
        ''' <summary>
        '''     ActiveDirectoryDomain コレクション要素変換メソッド
        ''' </summary>
        ''' <param name="source">
        '''     変換元オブジェクト
        ''' </param>
        ''' <returns>
        '''     変換後オブジェクト
        ''' </returns>
        ''' -------------------------------------------------------------------------
        Public Shared Function ConvertList(source As DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            ' Converts a single domain entry, despite the List in its name. A new V30 object
            ' receives Index, Entry and ActiveDirectoryDomain, so the result never shares an
            ' object with the source; source must be non-null.
            Dim objActiveDirectoryDomainInfo As DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

            objActiveDirectoryDomainInfo = New DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            With objActiveDirectoryDomainInfo
                .Index = source.Index
                .Entry = source.Entry
                .ActiveDirectoryDomain = source.ActiveDirectoryDomain
            End With
            Return objActiveDirectoryDomainInfo
        End Function

    End Class
End Namespace
