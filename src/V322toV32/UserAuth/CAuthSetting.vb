' Converts the user authentication settings from the V322 data model into the V32 one. ConvertItem
' walks the settings tree through nested With blocks. Each leading dot writes into the matching
' sub-object of dest, while values are read from source by full path. Most fields are copied one
' to one; the server type NdsOverTcpIp is renamed to Nds, and the Active Directory domain list is
' rebuilt entry by entry through ConvertList. Target sub-objects other than that list are filled
' in place and are not created here, so dest must already hold them.
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV32.Common


Namespace V322toV32.UserAuth
''' <summary>
''' UserAuth機能の変換
''' </summary>
''' <remarks>なし</remarks>
''' <convert_data_log>
''' <convert_data>
'''<ID></ID>
'''<Datetime>v3 -> v4</Datetime>
'''</convert_data>
''' <version>
'''<DONo></DONo>
'''<MIHNo></MIHNo>
'''</version>
''' </convert_data_log>
Public Class CAuthSetting
    ''' <summary>
    ''' アイテム単位の変換処理
    ''' </summary>
    ''' <param name="source">現在バージョンのアイテムデータ</param>
    ''' <param name="dest">指定バージョンのアイテムデータ</param>
    ''' <returns>変換後のアイテムデータ</returns>
    ''' <remarks>なし</remarks>
    Public Shared Function ConvertItem(ByVal source As DataObjectV322.Device.UserAuth.CAuthSetting, ByRef dest As DataObjectV32.Device.UserAuth.CAuthSetting) As DataObjectV32.Device.UserAuth.CAuthSetting
        ' Loop counter for the domain list below.
        Dim index As Integer = 0
        ' A new dest created here is also written back to the caller's variable through ByRef, and
        ' the same object is returned.
        If dest Is Nothing Then
            dest = New DataObjectV32.Device.UserAuth.CAuthSetting

        End If
        With dest

            'Authentication Setting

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
                    ' Only the exact value NdsOverTcpIp is rewritten, to Nds; every other server
                    ' type, including Nothing, passes through unchanged.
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
                    ' The domain list is always replaced by a new one, so entries the target held
                    ' before are dropped. Each source entry is converted and added in order, and
                    ' an empty source list leaves an empty target list.
                    .ActiveDirectoryDomainInfoList = New DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList
                    For index = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                        .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(index)))
                    Next index

                    ' These limits belong to the server setting; the public user block below has
                    ' its own FunctionLimit, which is copied the same way.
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

            ' Only the tracking type is carried over from the track mode settings.
            With .TrackMode
                .TrackType = source.TrackMode.TrackType
            End With


            'Public User
            With .PublicUserSetting
                ' Identity, password and tracking fields are copied as is; the password travels
                ' together with the OverWritePassword flag and is not changed here.
                .AuthNo = source.PublicUserSetting.AuthNo
                .UserType = source.PublicUserSetting.UserType
                .Address = source.PublicUserSetting.Address
                .UserName = source.PublicUserSetting.UserName
                .OverWritePassword = source.PublicUserSetting.OverWritePassword
                .Password = source.PublicUserSetting.Password

                .TargetTrackType = source.PublicUserSetting.TargetTrackType
                .TrackID = source.PublicUserSetting.TrackID

                .TrackName = source.PublicUserSetting.TrackName

                'Function Limit
                With .FunctionLimit
                    .IsEnablePrint = source.PublicUserSetting.FunctionLimit.IsEnablePrint
                    .IsEnableScan = source.PublicUserSetting.FunctionLimit.IsEnableScan
                    .IsEnablePrintSend = source.PublicUserSetting.FunctionLimit.IsEnablePrintSend
                    .IsEnableCopy = source.PublicUserSetting.FunctionLimit.IsEnableCopy
                    .IsEnableFaxSend = source.PublicUserSetting.FunctionLimit.IsEnableFaxSend
                    .IsEnableBox = source.PublicUserSetting.FunctionLimit.IsEnableBox
                    .IsEnableScanToUsb = source.PublicUserSetting.FunctionLimit.IsEnableScanToUsb
                End With

                'Print Limit
                With .TotalPrint
                    ' The total counter carries a limit and its on flag, while the black and white
                    ' and colour counters also carry whether printing is allowed.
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
                '2009/05/08
                'Color Send
                With .ColorSend
                    ' Colour sending carries only its allowed flag.
                    .IsSend = source.PublicUserSetting.ColorSend.IsSend

                End With
            End With

        End With

        Return dest
    End Function

    ''' <summary>
    ''' Converts a single domain entry into a new target object holding Index, Entry and the domain
    ''' name, so each call returns a distinct object that ConvertItem adds to the list.
    ''' </summary>
    Public Shared Function ConvertList(ByVal source As DataObjectV322.Device.UserAuth. _
                                       Parameter.CActiveDirectoryDomainInfo) As DataObjectV32.Device.UserAuth. _
                                       Parameter.CActiveDirectoryDomainInfo
        Dim dest As DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

        dest = New DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

        With dest
            .Index = source.Index
            .Entry = source.Entry
            .ActiveDirectoryDomain = source.ActiveDirectoryDomain
        End With

        Return dest
    End Function
End Class
End Namespace
