' Copies user-authentication settings from the V34 data objects into the V31 model. ConvertItem
' fills a caller-supplied or new V31 object, walking common mode, auth mode with its server
' settings and function limits, track mode, and the public-user settings with their print-count
' and colour-send limits. Each Active Directory domain entry is turned into a separate V31 object
' by ConvertList and collected into a freshly built list. Nested sub-objects are written in place,
' never created, so they must already exist on dest.
Namespace V34toV31.UserAuth
Public Class CAuthSetting

    ''' <summary>
    ''' dest is ByRef and created only when Nothing, so the caller's variable and the return value
    ''' end up as the same object; fields not assigned here keep whatever a reused dest held.
    ''' </summary>
    Public Shared Function ConvertItem(ByVal source As v4.DataObjectV34.Device.UserAuth.CAuthSetting, ByRef dest As v3.DataObjectV31.Device.UserAuth.CAuthSetting) As v3.DataObjectV31.Device.UserAuth.CAuthSetting

        If dest Is Nothing Then
            dest = New v3.DataObjectV31.Device.UserAuth.CAuthSetting
        End If
        With dest

            ' CommonMode, AuthMode, TrackMode and PublicUserSetting, and their FunctionLimit and
            ' print sub-objects, are assigned into rather than replaced, so dest's own instances
            ' must be non-Nothing.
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
                    ' The domain list is replaced with a new empty list on every call, so entries
                    ' from a reused dest never pile up; a source with three domains always yields
                    ' exactly three V31 entries.
                    .ActiveDirectoryDomainInfoList = New v3.DataObjectV31.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList()
                    Dim i As Integer = 0
                    ' An empty source list gives Count - 1 = -1, so the loop is skipped and the
                    ' new list stays empty; items are added in source index order.
                    For i = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                        .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(i)))
                    Next
                    ' This FunctionLimit belongs to ServerSetting and is separate from the
                    ' PublicUserSetting FunctionLimit below, although both copy the same six
                    ' flags.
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
                ' OverWritePassword and Password are copied as they are; this method does not
                ' interpret either one or make one depend on the other.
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

                ' 総印刷枚数
                With .TotalPrint
                    ' TotalPrint carries only a limit and its on/off flag, while BwPrint and
                    ' ColorPrint below also carry an IsPrint permission.
                    .Limit = source.PublicUserSetting.TotalPrint.Limit
                    .IsLimitOn = source.PublicUserSetting.TotalPrint.IsLimitOn
                End With

                ' Ｂ＆Ｗ印刷枚数
                With .BwPrint
                    .IsLimitOn = source.PublicUserSetting.BwPrint.IsLimitOn
                    .IsPrint = source.PublicUserSetting.BwPrint.IsPrint
                    .Limit = source.PublicUserSetting.BwPrint.Limit
                End With

                ' カラー印刷枚数
                With .ColorPrint
                    .IsLimitOn = source.PublicUserSetting.ColorPrint.IsLimitOn
                    .IsPrint = source.PublicUserSetting.ColorPrint.IsPrint
                    .Limit = source.PublicUserSetting.ColorPrint.Limit
                End With

                ' Ｃｏｌｏｒ送信
                With .ColorSend
                    ' Colour sending has no count limit in this model, only the IsSend permission.
                    .IsSend = source.PublicUserSetting.ColorSend.IsSend
                End With
            End With
        End With

        Return dest
    End Function

    ''' <summary>
    ''' Converts a single domain entry, not a list, and always returns a new object so the V31 list
    ''' never shares entries with anything else.
    ''' </summary>
    Public Shared Function ConvertList(ByVal source As v4.DataObjectV34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As v3.DataObjectV31.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
        Dim ret As New v3.DataObjectV31.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

        With ret
            ' Index, Entry and the domain name are the only fields copied, so the position each
            ' entry records comes from the source and does not depend on where it lands in the V31
            ' list.
            .Index = source.Index
            .Entry = source.Entry
            .ActiveDirectoryDomain = source.ActiveDirectoryDomain
        End With
        Return ret
    End Function

End Class
End Namespace
