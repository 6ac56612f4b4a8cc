' Converts a V32 user-authentication setting object into its V40 counterpart. ConvertItem walks
' the source section by section, turning V32 on/off strings into Booleans through
' CCommon.ChengeBoolean and copying other values as they are. For server authentication it also
' builds the V40 AuthenticationServerInfoList, adding exactly 20 entries: one ConvertList overload
' turns the V32 server setting into the first entry, another turns up to 19 Active Directory
' domain entries into following ones, and blank entries carrying only an Index fill the rest.
' SetEditFlag is shared by both server-entry overloads and turns an Addition flag into Update.
Imports DRADEVIO.bt.psa.v4.DataObjectV40
Imports DRADEVIO.bt.psa.v3.DataObjectV32

Namespace V32toV40.UserAuth

    ''' <summary>
    ''' 認証設定クラス
    ''' </summary>
    Public Class CAuthSetting

#Region "Methods"

        '''<summary>
        '''認証設定情報の変換処理
        '''</summary>
        '''<param name="source">元のCAuthSettingクラス</param>
        '''<param name="dest">空のCAuthSettingクラス : Call by Refference</param>
        '''<returns>設定が行われたdest</returns>
        '''<remarks>
        '''設定が行われたdestを返す
        '''Call by Valueなのでsourceは書き換えられない
        '''後述のカスタムListの変換を行う場合、返された変更を取得しなければならない
        '''</remarks>
        Public Shared Function ConvertItem( _
                                ByVal source As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CAuthSetting, _
                            ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CAuthSetting) _
                            As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CAuthSetting

            'V40のインスタンスの生成
            If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CAuthSetting

            ' Every nested section of source is read without a Nothing check, so source and all
            ' its sub-objects must exist. The nested sections of dest (CommonMode, AuthMode,
            ' TrackMode, PublicUserSetting and their children) are written into but never created
            ' here, so dest must already hold them.
            With dest
                '編集フラグ
                .EditFlag = Common.CCommon.GetEditFlag(source.EditFlag)

                '--------------------------------------------------
                ' 共通設定
                '--------------------------------------------------
                With .CommonMode
                    '制限終了時処理
                    .LimitAction = source.CommonMode.LimitAction

                    'プリントのスルーを許可
                    .IsNoAuthPrintOn = Common.CCommon.ChengeBoolean(source.CommonMode.NoAuthPrintOn)

                    'Pull Scanningのとき、認証なしを許可する
                    .IsNoAuthPullScanOn = Common.CCommon.ChengeBoolean(source.CommonMode.NoAuthPullScanOn)
                End With

                '--------------------------------------------------
                '認証方法（AuthMode）
                '--------------------------------------------------
                Dim strAuthType As String
                ' The V32 auth type is kept in a local so the Server/non-Server decision further
                ' down, deep inside the nested With blocks, can still read it.
                With .AuthMode
                    'ユーザー認証方式
                    strAuthType = source.AuthMode.AuthType
                    .AuthType = source.AuthMode.AuthType

                    'ユーザー一覧を表示
                    .IsListOn = Common.CCommon.ChengeBoolean(source.AuthMode.ListOn)

                    '権限管理ユーザー指定
                    .AssignedAuthUser = source.AuthMode.AssignedAuthUser

                    'パブリックユーザーを許可
                    .IsPublicUser = Common.CCommon.ChengeBoolean(source.AuthMode.PublicUser)

                    '管理者モード
                    .IsBoxAdmin = Common.CCommon.ChengeBoolean(source.AuthMode.BoxAdmin)

                    '--------------------------------------------------
                    'サーバーを利用した外部認証の設定
                    '--------------------------------------------------
                    With .ServerSetting

                        '--------------------------------------------------
                        ' 機能制限
                        '--------------------------------------------------
                        With .FunctionLimit
                            'プリント機能
                            .IsEnablePrint = Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrint)

                            'スキャン(ファイル)機能
                            .IsEnableScan = Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableScan)

                            'ファクス送信機能
                            .IsEnableFaxSend = Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableFaxSend)

                            'コピー機能
                            .IsEnableCopy = Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableCopy)

                            'プリント&Sendスキャン機能
                            .IsEnablePrintSend = Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrintSend)

                            'Boxテーブル機能
                            .IsEnableBox = Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableBox)

                            'Scan to USB Flash Memory
                            .IsEnableScanToUsb = source.AuthMode.ServerSetting.FunctionLimit.IsEnableScanToUsb

                        End With

                        '外部認証サーバー
                        .ServerType = source.AuthMode.ServerSetting.ServerType

                        'ドメイン名
                        .ActiveDirectoryDomain = source.AuthMode.ServerSetting.ActiveDirectoryDomain

                        'ドメイン名
                        .NtlmDomain = source.AuthMode.ServerSetting.NtlmDomain

                        'ツリー名
                        .NdsTree = source.AuthMode.ServerSetting.NdsTree

                        'コンテキスト名
                        .NdsContext = source.AuthMode.ServerSetting.NdsContext

                        'サーバーログインにパスワードを使用する
                        .AuthenticationWithPassword = source.AuthMode.ServerSetting.AuthenticationWithPassword

                        'デフォルトのドメインを使用する
                        .DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain

                        Dim i As Integer

                        ' A new list replaces whatever dest held, so converting into the same dest
                        ' twice doesn't pile up entries. Passing Nothing makes ConvertList create
                        ' a fresh V40 domain item for each V32 item, keeping source order.
                        .ActiveDirectoryDomainInfoList = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList
                        For i = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                            .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Item(i), Nothing))
                        Next

                        ' intCount is the 1-based list position the padding loop below starts
                        ' from. It stays 1 when nothing is added, for example when the auth type
                        ' isn't "Server".
                        Dim intCount As Integer = 1

                        '--------------------------------------------------
                        ' AuthenticationServerInfoを追加
                        '--------------------------------------------------
                        .AuthenticationServerInfoList = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CAuthenticationServerInfoList

                        ' The server list gets real entries only when the auth type is exactly
                        ' "Server" and the server type is one of the three handled strings; any
                        ' other combination leaves intCount at 1, so all 20 entries become blanks.
                        If strAuthType = "Server" Then
                            Select Case source.AuthMode.ServerSetting.ServerType
                                Case "ActiveDirectory"
                                    ' デフォルトのサーバー
                                    .DefaultServer = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain
                                    ' The server setting itself becomes the first entry.
                                    ' ConvertList fixes its Index at "1", and intCount moves on to
                                    ' position 2.
                                    .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                    intCount = 2

                                    For i = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                                        ' Caps domain entries at 19 so that, with the first entry,
                                        ' no more than 20 real entries exist. The loop still
                                        ' visits every source item but adds nothing after the
                                        ' 19th. Example: 25 domains give entries from items 0 to
                                        ' 18, intCount ends at 21, and no padding follows.
                                        If i < 19 Then
                                            .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Item(i)))
                                            intCount = intCount + 1
                                        End If
                                    Next

                                Case "Nds"
                                    ' NDS and NTLM have only the single server entry, so the
                                    ' default server is "1", the Index that ConvertList gives that
                                    ' entry.
                                    .DefaultServer = "1"
                                    .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))

                                    intCount = 2
                                Case "Ntlm"
                                    .DefaultServer = "1"
                                    .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))

                                    intCount = 2
                            End Select
                        End If

                        ' Pads the list with blank entries numbered intCount to 20. Example: Nds
                        ' adds entry "1" and then blanks "2" to "20"; three AD domains give four
                        ' real entries, intCount reaches 5, and blanks "5" to "20" follow. The
                        ' blanks are numbered by position, while AD domain entries keep the Index
                        ' from the source.
                        If intCount <= 20 Then
                            For i = intCount To 20
                                ' A new object is made on each pass so no two list entries share
                                ' the same instance.
                                Dim objV40AuthenticationServerInfo As New DataObjectV40.Device.UserAuth.Parameter.CAuthenticationServerInfo
                                objV40AuthenticationServerInfo.Index = i.ToString
                                .AuthenticationServerInfoList.Add(objV40AuthenticationServerInfo)
                            Next
                        End If
                    End With
                End With

                '--------------------------------------------------
                'カード（TrackMode）
                '--------------------------------------------------
                With .TrackMode
                    'カードタイプ
                    .TrackType = source.TrackMode.TrackType
                End With

                '--------------------------------------------------
                '汎用ログインサービス設定（PUBLIC USER）
                '--------------------------------------------------
                With .PublicUserSetting
                    '認証番号
                    .AuthNo = source.PublicUserSetting.AuthNo

                    '情報の種類
                    .UserType = source.PublicUserSetting.UserType

                    'ユーザーのメールアドレス
                    .Address = source.PublicUserSetting.Address

                    '情報のログインID
                    .UserName = source.PublicUserSetting.UserName

                    'パスワード上書き
                    .OverWritePassword = source.PublicUserSetting.OverWritePassword

                    'パスワード
                    .Password = source.PublicUserSetting.Password

                    'カードID種
                    .TargetTrackType = source.PublicUserSetting.TargetTrackType

                    'カードID
                    .TrackID = source.PublicUserSetting.TrackID

                    'カード識別名
                    .TrackName = source.PublicUserSetting.TrackName

                    '機能制限 -----------------------------------------------
                    With .FunctionLimit
                        'プリント機能
                        .IsEnablePrint = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrint)
                        'スキャン(ファイル)機能
                        .IsEnableScan = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableScan)
                        'プリント&Sendスキャン機能
                        .IsEnablePrintSend = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrintSend)
                        'コピー機能
                        .IsEnableCopy = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableCopy)
                        'ファクス送信機能
                        .IsEnableFaxSend = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableFaxSend)
                        'Boxテーブル機能
                        .IsEnableBox = Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableBox)
                        'Scan to USB Flash Memory
                        .IsEnableScanToUsb = source.PublicUserSetting.FunctionLimit.IsEnableScanToUsb
                    End With

                    'トータルプリント---------------------------------------------------
                    With .TotalPrint
                        ' Limit values are copied unchanged, and only the on/off strings go
                        ' through ChengeBoolean. An empty flag therefore becomes False, and text
                        ' that CBool can't read raises an exception partway through the
                        ' conversion, leaving dest partly filled.
                        .Limit = source.PublicUserSetting.TotalPrint.Limit
                        .IsLimitOn = Common.CCommon.ChengeBoolean(source.PublicUserSetting.TotalPrint.LimitOn)
                    End With

                    '白黒プリント------------------------------------------------------
                    With .BwPrint
                        ' Black-and-white and colour print each have their own permission flag,
                        ' limit switch and limit, converted the same way as the total-print block.
                        .IsLimitOn = Common.CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.LimitOn)
                        .IsPrint = Common.CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.Print)
                        .Limit = source.PublicUserSetting.BwPrint.Limit
                    End With

                    'フルカラープリント-------------------------------------------------
                    With .ColorPrint
                        .IsLimitOn = Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.LimitOn)
                        .IsPrint = Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.Print)
                        .Limit = source.PublicUserSetting.ColorPrint.Limit
                    End With

                    'カラースキャン -------------------------------------------------
                    With .ColorSend
                        ' The V40 colour-send block gets only the send permission from the V32
                        ' ColorSend flag.
                        .IsSend = Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorSend.Send)
                    End With
                End With

            End With

            'Call by Value なので...
            Return dest

        End Function

        ''' <summary>
        ''' ActiveDirectoryDoamin設定情報データクラス
        ''' </summary>
        ''' <param name="objV32ActiveDirectoryDomainInfo">元ActiveDirectoryDoamin設定情報</param>
        ''' <param name="objV40ActiveDirectoryDomainInfo">ActiveDirectoryDoamin設定情報</param>
        ''' <remarks>空のListにデータを変換する</remarks>
        Public Shared Function ConvertList(ByVal objV32ActiveDirectoryDomainInfo As v3.DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo, _
                                        ByRef objV40ActiveDirectoryDomainInfo As DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

            ' When the caller passes Nothing, a new V40 domain item is created, and because the
            ' parameter is ByRef the caller's variable also receives it. Index, Entry and domain
            ' are copied as they are, without the ChengeBoolean conversion that the server-entry
            ' overload applies to Entry.
            If objV40ActiveDirectoryDomainInfo Is Nothing Then objV40ActiveDirectoryDomainInfo = New DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

            With objV40ActiveDirectoryDomainInfo

                'インデックスナンバー
                .Index = objV32ActiveDirectoryDomainInfo.Index

                '基本情報のEntry
                .Entry = objV32ActiveDirectoryDomainInfo.Entry

                ' ActiveDirectoryDomain
                .ActiveDirectoryDomain = objV32ActiveDirectoryDomainInfo.ActiveDirectoryDomain

            End With

            ' Call by Value なので...
            Return objV40ActiveDirectoryDomainInfo
        End Function

        ''' <summary>
        ''' 外部サーバー認証設定画面
        ''' </summary>
        ''' <param name="objV30ServerSetting">外部サーバー認証設定データクラス</param>
        ''' <remarks>外部サーバー認証情報のうち、V30とOp003のみに存在する情報を追加する</remarks>
        Public Shared Function ConvertList(ByVal objV30ServerSetting As v3.DataObjectV32.Device.UserAuth.Parameter.CServerSetting) As DataObjectV40.Device.UserAuth.Parameter.CAuthenticationServerInfo
            ' Builds the first server-list entry from the single V32 server setting. Index is
            ' always "1", the entry is always marked as registered, and ServerName comes from the
            ' AD domain, the NDS tree or the NTLM domain, depending on the type. For any other
            ' ServerType, the new object is returned with no member set here; ConvertItem calls
            ' this only for the three handled types.
            Dim objV40AuthenticationServerInfo As New DataObjectV40.Device.UserAuth.Parameter.CAuthenticationServerInfo
            With objV40AuthenticationServerInfo
                Select Case objV30ServerSetting.ServerType
                    Case "ActiveDirectory"
                        .Index = "1"
                        .IsEntryInfo = True
                        .ServerName = objV30ServerSetting.ActiveDirectoryDomain
                        .ServerType = "ActiveDirectory"
                        ' ActiveDirectoryInfo, NdsInfo and NtlmInfo are written into but not
                        ' created here, so the new instance must already provide them.
                        .ActiveDirectoryInfo.ActiveDirectoryDomain = objV30ServerSetting.ActiveDirectoryDomain
                        ' EditFlag is passed ByRef. If it is a property, VB writes the changed
                        ' value back after the call, so the Addition-to-Update mapping sticks
                        ' either way.
                        SetEditFlag(.EditFlag)
                    Case "Nds"
                        .Index = "1"
                        .IsEntryInfo = True
                        .ServerType = "Nds"
                        .ServerName = objV30ServerSetting.NdsTree
                        .NdsInfo.NdsTree = objV30ServerSetting.NdsTree
                        .NdsInfo.NdsContext = objV30ServerSetting.NdsContext
                        SetEditFlag(.EditFlag)
                    Case "Ntlm"
                        .Index = "1"
                        .IsEntryInfo = True
                        .ServerType = "Ntlm"
                        .ServerName = objV30ServerSetting.NtlmDomain
                        .NtlmInfo.NtlmDomain = objV30ServerSetting.NtlmDomain
                        SetEditFlag(.EditFlag)
                End Select
            End With

            Return objV40AuthenticationServerInfo
        End Function

        ''' <summary>
        ''' 外部サーバー認証情報ドメイン設定画面
        ''' </summary>
        ''' <param name="objV30ActiveDirectoryDomainInfo">外部サーバー認証情報ドメイン設定画面の１リスト分のデータクラス</param>
        ''' <remarks>外部サーバー認証設定データクラスのリストに外部サーバー認証の情報を追加する</remarks>
        Public Shared Function ConvertList(ByVal objV30ActiveDirectoryDomainInfo As v3.DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DataObjectV40.Device.UserAuth.Parameter.CAuthenticationServerInfo
            ' Turns one V32 Active Directory domain entry into a V40 server-list entry. Index
            ' comes from the source rather than from the entry's list position, and the entry flag
            ' is read as a Boolean, so an empty Entry string means not registered.
            Dim objV40AuthenticationServerInfo As New DataObjectV40.Device.UserAuth.Parameter.CAuthenticationServerInfo
            With objV40AuthenticationServerInfo
                .Index = objV30ActiveDirectoryDomainInfo.Index
                .IsEntryInfo = Common.CCommon.ChengeBoolean(objV30ActiveDirectoryDomainInfo.Entry)
                .ServerType = "ActiveDirectory"
                .ServerName = objV30ActiveDirectoryDomainInfo.ActiveDirectoryDomain
                .ActiveDirectoryInfo.ActiveDirectoryDomain = objV30ActiveDirectoryDomainInfo.ActiveDirectoryDomain
                SetEditFlag(.EditFlag)
            End With
            Return objV40AuthenticationServerInfo
        End Function

        ''' <summary>
        ''' V30とOpV30で共通ロジック
        ''' </summary>
        Private Shared Sub SetEditFlag(ByRef enmEditFlag As DataObjectV40.Device.Common.CEnumDefine.EEditFlag)
            ' Only Addition is changed, to Update; every other flag, including None and Delete, is
            ' left as it was.
            Select Case enmEditFlag
                Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Addition
                    enmEditFlag = DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Update
            End Select
        End Sub

#End Region

    End Class

End Namespace
