' Converts V322 user-authentication settings into the V40 form. ConvertItem fills the destination,
' or creates it when Nothing. It copies common mode, auth mode with its server settings and
' function limits, track mode and public-user settings field by field. The Active Directory domain
' list is rebuilt by calling ConvertList once per entry. Only one value is translated rather than
' copied: the server type "NdsOverTcpIp" becomes "Nds". Nested V40 sub-objects are written in
' place and never created, so they must already exist on dest.
Namespace V322toV40.UserAuth
    Public Class CAuthSetting


        ''' <summary>
        ''' 認証情報変換
        ''' </summary>
        ''' <param name="source">変換元認証情報</param>
        ''' <param name="dest">変換先認証情報</param>
        ''' <returns>変換後認証情報</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DataObjectV322.Device.UserAuth.CAuthSetting, ByRef dest As DataObjectV40.Device.UserAuth.CAuthSetting) As DataObjectV40.Device.UserAuth.CAuthSetting
            ' Index for walking the source Active Directory domain list further down.
            Dim i_int As Integer = 0
            ' When dest is Nothing a new object is created, and because dest is ByRef the caller's
            ' variable receives it as well as the return value.
            If dest Is Nothing Then
                dest = New DataObjectV40.Device.UserAuth.CAuthSetting
            End If
            With dest
                '基本認証情報
                With .CommonMode
                    .LimitAction = source.CommonMode.LimitAction
                    .IsNoAuthPrintOn = source.CommonMode.IsNoAuthPrintOn
                    .IsNoAuthPullScanOn = source.CommonMode.IsNoAuthPullScanOn
                End With
                '認証モード
                With .AuthMode
                    .AuthType = source.AuthMode.AuthType
                    .IsListOn = source.AuthMode.IsListOn
                    .AssignedAuthUser = source.AuthMode.AssignedAuthUser
                    .IsPublicUser = source.AuthMode.IsPublicUser
                    'V40で追加
                    .IsBoxAdmin = source.AuthMode.IsBoxAdmin
                    'サーバ設定
                    With .ServerSetting

                        ' This is the one value that is renamed. "NdsOverTcpIp" becomes "Nds", and
                        ' every other value, including "Nds" itself, passes through unchanged. The
                        ' comparison follows the project's Option Compare setting, which is
                        ' case-sensitive by default.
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
                        ' The list is always replaced by a new one, so domains already held by
                        ' dest are dropped. The source order is kept, and an empty source gives an
                        ' empty list.
                        .ActiveDirectoryDomainInfoList = New DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList()
                        For i_int = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                            ' Each entry is converted on its own by ConvertList, which returns a
                            ' new V40 object, so source and destination lists share no entry
                            ' objects.
                            .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(i_int)))
                        Next

                        ' The server-side function limits are copied flag by flag into the
                        ' FunctionLimit object that dest already holds.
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
                'トラックモード
                With .TrackMode
                    ' Only TrackType is carried over for track mode.
                    .TrackType = source.TrackMode.TrackType
                End With
                '一般ユーザー
                With .PublicUserSetting
                    .AuthNo = source.PublicUserSetting.AuthNo
                    .UserType = source.PublicUserSetting.UserType
                    .Address = source.PublicUserSetting.Address
                    .UserName = source.PublicUserSetting.UserName
                    ' The overwrite flag and the password are copied exactly as stored, with no
                    ' encoding or check applied.
                    .OverWritePassword = source.PublicUserSetting.OverWritePassword
                    .Password = source.PublicUserSetting.Password
                    .TargetTrackType = source.PublicUserSetting.TargetTrackType
                    .TrackID = source.PublicUserSetting.TrackID
                    .TrackName = source.PublicUserSetting.TrackName
                    '機能制限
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
                    '制限値　印刷枚数
                    With .TotalPrint
                        ' Limit values are copied without range checks, and each IsLimitOn flag is
                        ' copied separately from its Limit.
                        .Limit = source.PublicUserSetting.TotalPrint.Limit
                        .IsLimitOn = source.PublicUserSetting.TotalPrint.IsLimitOn
                    End With
                    '印刷枚数詳細
                    '白黒
                    With .BwPrint
                        ' The black-and-white and colour print limits each copy IsLimitOn, IsPrint
                        ' and Limit into the existing sub-objects.
                        .IsLimitOn = source.PublicUserSetting.BwPrint.IsLimitOn
                        .IsPrint = source.PublicUserSetting.BwPrint.IsPrint
                        .Limit = source.PublicUserSetting.BwPrint.Limit
                    End With
                    'カラー
                    With .ColorPrint
                        .IsLimitOn = source.PublicUserSetting.ColorPrint.IsLimitOn
                        .IsPrint = source.PublicUserSetting.ColorPrint.IsPrint
                        .Limit = source.PublicUserSetting.ColorPrint.Limit
                    End With
                    '送信枚数詳細
                    With .ColorSend
                        ' For ColorSend only IsSend is copied.
                        .IsSend = source.PublicUserSetting.ColorSend.IsSend

                    End With
                End With
            End With
            Return dest
        End Function

        ''' <summary>
        ''' Converts a single Active Directory domain entry into a new V40 object. Unlike
        ''' ConvertItem it takes no dest and always allocates.
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            Dim outList As New DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            With outList
                ' Index is copied verbatim, so an entry keeps the source's numbering rather than
                ' taking its position in the rebuilt list.
                .Index = source.Index
                .Entry = source.Entry
                .ActiveDirectoryDomain = source.ActiveDirectoryDomain
            End With
            ConvertList = outList
        End Function

    End Class

End Namespace
