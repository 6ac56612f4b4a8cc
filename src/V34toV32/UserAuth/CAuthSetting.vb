' Copies user authentication settings from the V34 object model into the V32 one. ConvertItem
' fills the caller's destination, or a new one when Nothing is passed. It walks the common mode,
' the authentication mode with its server settings and function limits, the track mode and the
' public user settings, copying each field unchanged. Nested objects in the destination are
' written in place, so they must already exist. The exception is the Active Directory domain list,
' which is rebuilt from one ConvertList result per source entry.
Imports DRADEVIO.bt.psa.v4.DataConvertV34.UnityToUnity.V34toV32.UserAuth

Namespace V34toV32.UserAuth

    Public Class CAuthSetting

#Region " Method "

        ''' <summary>
        ''' 交換元オブジェクトの値を交換先クラスに変換する（1件）ver34→ver32
        ''' </summary>
        ''' <param name="source">交換元オブジェクト</param>
        ''' <param name="dest">交換先オブジェクト</param>
        ''' <returns>交換先オブジェクト</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As v4.DataObjectV34.Device.UserAuth.CAuthSetting, _
                                           ByRef dest As v3.DataObjectV32.Device.UserAuth.CAuthSetting _
                                           ) As v3.DataObjectV32.Device.UserAuth.CAuthSetting

            ' Loop index for the Active Directory domain entries further down.
            Dim i As Integer = 0

            'if dest is nothing
            If dest Is Nothing Then
                ' Because dest is ByRef, the caller's variable also refers to this new object.
                dest = New v3.DataObjectV32.Device.UserAuth.CAuthSetting
            End If
            With dest
                ' Commonモード
                With .CommonMode
                    .LimitAction = source.CommonMode.LimitAction
                    .IsNoAuthPrintOn = source.CommonMode.IsNoAuthPrintOn
                    .IsNoAuthPullScanOn = source.CommonMode.IsNoAuthPullScanOn
                End With

                With .AuthMode
                    ' Values pass straight across without any mapping step, unlike the edit flag,
                    ' which CCommon translates case by case.
                    .AuthType = source.AuthMode.AuthType
                    .IsListOn = source.AuthMode.IsListOn
                    .AssignedAuthUser = source.AuthMode.AssignedAuthUser
                    .IsPublicUser = source.AuthMode.IsPublicUser
                    .IsBoxAdmin = source.AuthMode.IsBoxAdmin

                    ' サーバー認証
                    With .ServerSetting
                        .ServerType = source.AuthMode.ServerSetting.ServerType

                        ' ドメイン名
                        .ActiveDirectoryDomain = source.AuthMode.ServerSetting.ActiveDirectoryDomain

                        ' ドメインネーム
                        .NtlmDomain = source.AuthMode.ServerSetting.NtlmDomain

                        ' NDSツリー
                        .NdsTree = source.AuthMode.ServerSetting.NdsTree

                        ' NDSコンテキスト
                        .NdsContext = source.AuthMode.ServerSetting.NdsContext

                        ' パスワードでの認証
                        .AuthenticationWithPassword = source.AuthMode.ServerSetting.AuthenticationWithPassword

                        ' Domain名登録リスト(エントリー数分繰り返す）

                        ' 上書き確認により作成されたActiveDirectoryDomain情報は上書きする
                        .DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain

                        ' The V32 domain list is replaced, not merged, so entries already in dest
                        ' are discarded; an empty source gives an empty list, and two source
                        ' entries give two entries in the same order.
                        .ActiveDirectoryDomainInfoList = New v3.DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList
                        For i = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                            ' ConvertList allocates a new V32 domain object for each entry,
                            ' keeping Index, Entry and the domain name as they are in the source.
                            .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(i)))
                        Next

                        ' 機能制限
                        With .FunctionLimit
                            ' Server authentication function limits are copied flag by flag into
                            ' the existing FunctionLimit object.
                            .IsEnablePrint = source.AuthMode.ServerSetting.FunctionLimit.IsEnablePrint
                            .IsEnableScan = source.AuthMode.ServerSetting.FunctionLimit.IsEnableScan
                            .IsEnablePrintSend = source.AuthMode.ServerSetting.FunctionLimit.IsEnablePrintSend
                            .IsEnableCopy = source.AuthMode.ServerSetting.FunctionLimit.IsEnableCopy
                            .IsEnableFaxSend = source.AuthMode.ServerSetting.FunctionLimit.IsEnableFaxSend
                            .IsEnableBox = source.AuthMode.ServerSetting.FunctionLimit.IsEnableBox

                            'ver.38からの追加項目
                            .IsEnableScanToUsb = source.AuthMode.ServerSetting.FunctionLimit.IsEnableScanToUsb
                        End With
                    End With
                End With

                ' トラックモード
                With .TrackMode
                    ' Only the track type is carried over for track mode.
                    .TrackType = source.TrackMode.TrackType
                End With

                'パブリックユーザー設定
                With .PublicUserSetting
                    .AuthNo = source.PublicUserSetting.AuthNo
                    .UserType = source.PublicUserSetting.UserType
                    .Address = source.PublicUserSetting.Address
                    .UserName = source.PublicUserSetting.UserName
                    ' The overwrite flag and the password are copied verbatim; no encoding or
                    ' check is applied here.
                    .OverWritePassword = source.PublicUserSetting.OverWritePassword
                    .Password = source.PublicUserSetting.Password
                    .TargetTrackType = source.PublicUserSetting.TargetTrackType
                    .TrackID = source.PublicUserSetting.TrackID
                    .TrackName = source.PublicUserSetting.TrackName

                    'FunctionLimit
                    With .FunctionLimit
                        .IsEnablePrint = source.PublicUserSetting.FunctionLimit.IsEnablePrint
                        .IsEnableScan = source.PublicUserSetting.FunctionLimit.IsEnableScan
                        .IsEnablePrintSend = source.PublicUserSetting.FunctionLimit.IsEnablePrintSend
                        .IsEnableCopy = source.PublicUserSetting.FunctionLimit.IsEnableCopy
                        .IsEnableFaxSend = source.PublicUserSetting.FunctionLimit.IsEnableFaxSend
                        .IsEnableBox = source.PublicUserSetting.FunctionLimit.IsEnableBox
                        'ver.38からの追加項目
                        .IsEnableScanToUsb = source.PublicUserSetting.FunctionLimit.IsEnableScanToUsb
                    End With

                    'TotalPrint
                    With .TotalPrint
                        ' Print quotas are copied as limit values with their on/off switches; the
                        ' total quota has no IsPrint flag, unlike the black-and-white and color
                        ' quotas.
                        .Limit = source.PublicUserSetting.TotalPrint.Limit
                        .IsLimitOn = source.PublicUserSetting.TotalPrint.IsLimitOn
                    End With

                    'BwPrint
                    With .BwPrint
                        .IsLimitOn = source.PublicUserSetting.BwPrint.IsLimitOn
                        .IsPrint = source.PublicUserSetting.BwPrint.IsPrint
                        .Limit = source.PublicUserSetting.BwPrint.Limit
                    End With

                    'ColorPrint
                    With .ColorPrint
                        .IsLimitOn = source.PublicUserSetting.ColorPrint.IsLimitOn
                        .IsPrint = source.PublicUserSetting.ColorPrint.IsPrint
                        .Limit = source.PublicUserSetting.ColorPrint.Limit
                    End With

                    'ColorSend
                    With .ColorSend
                        ' Color sending keeps only its IsSend flag.
                        .IsSend = source.PublicUserSetting.ColorSend.IsSend
                    End With
                End With
            End With
            ' Returns the same instance as dest.
            Return dest

        End Function

        'SP-1137
        ''' <summary>
        ''' ActiveDirectoryドメイン情報　3.4から3.2への変換
        ''' </summary>
        ''' <param name="source">変換元情報</param>
        ''' <returns>変換後の情報</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList(ByVal source As v4.DataObjectV34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As v3.DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

            ' Each call builds a separate V32 object, so the returned item is never shared with
            ' the source or with another list.
            Dim list As v3.DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo = New v3.DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

            ' 単一部分の処理
            With list
                .Index = source.Index
                .Entry = source.Entry
                .ActiveDirectoryDomain = source.ActiveDirectoryDomain

            End With
            Return list

        End Function
#End Region

    End Class

End Namespace
