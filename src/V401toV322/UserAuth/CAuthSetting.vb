' Copies V401 user-authentication settings into the V322 shape. ConvertItem walks the nested
' groups in turn: common mode, then authentication mode with its server setting and function
' limits, then track mode, and finally the public user with its print and send limits. Each field
' is assigned directly from the matching source field, with no checks or transformation. The
' Active Directory domain entries are the one repeated part: each is converted by ConvertList and
' appended to a newly created V322 list.
Namespace V401toV322.UserAuth
Public Class CAuthSetting
    Public Shared Function ConvertItem( _
                                ByVal source As DataObjectV401.Device.UserAuth.CAuthSetting, _
                            ByRef dest As DataObjectV322.Device.UserAuth.CAuthSetting _
                            ) As DataObjectV322.Device.UserAuth.CAuthSetting

        Dim i As Integer = 0

        ' dest is ByRef, so a setting created here replaces the caller's Nothing. When the caller
        ' passes an object instead, that object is filled and returned.
        If dest Is Nothing Then dest = New DataObjectV322.Device.UserAuth.CAuthSetting
        ' 2008 02/21追加
        With dest
            '共通設定

            With .CommonMode
                ' Like every group below, CommonMode is filled in place: its fields are written
                ' into the sub-object dest already holds, which must therefore exist.
                .LimitAction = source.CommonMode.LimitAction
                .IsNoAuthPrintOn = source.CommonMode.IsNoAuthPrintOn
                .IsNoAuthPullScanOn = source.CommonMode.IsNoAuthPullScanOn
            End With


            '認証モード設定
            With .AuthMode
                .AuthType = source.AuthMode.AuthType
                .IsListOn = source.AuthMode.IsListOn
                .AssignedAuthUser = source.AuthMode.AssignedAuthUser
                .IsPublicUser = source.AuthMode.IsPublicUser
                .IsBoxAdmin = source.AuthMode.IsBoxAdmin


                '認証サーバー設定

                With .ServerSetting
                    .ServerType = source.AuthMode.ServerSetting.ServerType
                    .ActiveDirectoryDomain = source.AuthMode.ServerSetting.ActiveDirectoryDomain
                    .NtlmDomain = source.AuthMode.ServerSetting.NtlmDomain
                    .NdsTree = source.AuthMode.ServerSetting.NdsTree
                    .NdsContext = source.AuthMode.ServerSetting.NdsContext
                    .AuthenticationWithPassword = source.AuthMode.ServerSetting.AuthenticationWithPassword

                    '>>2008.02.17 ST-1064 2008.02.18 add
                    .DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain
                    ' The domain list is always replaced by a new one, so entries already on dest
                    ' are discarded before the source entries are appended.
                    .ActiveDirectoryDomainInfoList = New DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList
                    ' Entries keep their order. With two source entries, i runs 0 then 1 and two
                    ' converted items are added; an empty source list leaves the new list empty
                    ' because the loop runs 0 To -1.
                    For i = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                        ' 2008/02/28 By ST 1125　制限機能情報のコメントアウトを解除
                        .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(i)))
                    Next
                    '<<2008.02.17 ST-1064 2008.02.18 add

                    '制限機能情報
                    With .FunctionLimit
                        ' These limits belong to the server setting and are copied separately from
                        ' the public user's FunctionLimit further down, which has the same eight
                        ' flags.
                        .IsEnablePrint = source.AuthMode.ServerSetting.FunctionLimit.IsEnablePrint
                        .IsEnableScan = source.AuthMode.ServerSetting.FunctionLimit.IsEnableScan
                        .IsEnablePrintSend = source.AuthMode.ServerSetting.FunctionLimit.IsEnablePrintSend
                        .IsEnableCopy = source.AuthMode.ServerSetting.FunctionLimit.IsEnableCopy
                        .IsEnableFaxSend = source.AuthMode.ServerSetting.FunctionLimit.IsEnableFaxSend
                        .IsEnableBox = source.AuthMode.ServerSetting.FunctionLimit.IsEnableBox
                        .IsEnableAddressManualInput = source.AuthMode.ServerSetting.FunctionLimit.IsEnableAddressManualInput
                        .IsEnableScanToUsb = source.AuthMode.ServerSetting.FunctionLimit.IsEnableScanToUsb
                    End With
                End With
            End With

            '認証モードトラック
            With .TrackMode
                ' Only the track type is carried over for track mode.
                .TrackType = source.TrackMode.TrackType
            End With


            '公開ユーザー設定
            With .PublicUserSetting
                .AuthNo = source.PublicUserSetting.AuthNo
                .UserType = source.PublicUserSetting.UserType
                .Address = source.PublicUserSetting.Address
                .UserName = source.PublicUserSetting.UserName
                ' The password and its overwrite flag are copied as given, without any change.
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
                With .TotalPrint
                    ' TotalPrint carries a limit and its on flag, while the BwPrint and ColorPrint
                    ' groups also carry an IsPrint flag.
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
                    ' ColorSend holds a single flag, IsSend.
                    .IsSend = source.PublicUserSetting.ColorSend.IsSend
                End With
            End With
        End With
        Return dest
    End Function

   
    Public Shared Function ConvertList( _
               ByVal source As DataObjectV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo _
           ) As DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
        ' Converts a single domain entry into a new V322 object, copying its index, entry and
        ' domain name. The caller's loop supplies one entry per call.
        Dim dest As DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
        dest = New DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
        With dest
            .Index = source.Index
            .Entry = source.Entry
            .ActiveDirectoryDomain = source.ActiveDirectoryDomain
        End With
        Return dest
    End Function

End Class
End Namespace
