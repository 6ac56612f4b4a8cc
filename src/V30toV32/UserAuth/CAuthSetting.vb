' Rebuilds a V32 user-authentication setting from its V30 form. ConvertItem works through the
' common, authentication, tracking and public-user sections, copying plain values and passing
' string flags through ChengeBoolean. Inside the server settings it also rebuilds the Active
' Directory domain list and a fixed list of 20 authentication server slots. The ConvertList
' overloads each build one entry: one copies a domain record, one builds the first server slot
' from the server type, and one turns an extra domain into a server slot. The two slot builders
' pass each entry's edit flag through SetEditFlag before returning it.
Option Strict On
Option Explicit On

Namespace V30toV32.UserAuth
''' <summary>
''' 装置設定情報のオブジェクトを変換
''' </summary>
''' <remarks></remarks>
Public Class CAuthSetting

    ''' <summary>
    ''' sourceオブジェクトの 装置設定情報オブジェクトをdestオブジェクトの装置設定情報オブジェクトに変換する
    ''' </summary>
    ''' <param name="source"></param>
    ''' <param name="dest"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CAuthSetting, _
                                                   ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CAuthSetting) _
                                                   As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CAuthSetting

        'インスタンスを生成（必要な場合）
        If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.CAuthSetting

        ' Only dest itself may be created here. The nested sections (CommonMode, AuthMode with its
        ' ServerSetting and FunctionLimit, TrackMode, PublicUserSetting and its limits) are
        ' written without being created, so they must already exist on the V32 object. Source and
        ' all its sections must be non-null.
        With dest
            ' Uses the GetEditFlag of the CCommon in this namespace.
            .EditFlag = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common.CCommon.GetEditFlag(source.EditFlag)
            'Authentication.Common
            With .CommonMode
                .LimitAction = source.CommonMode.LimitAction
                ' NoAuthPrintOn and NoAuthPullScanOn are text in V30 and Booleans in V32, while
                ' LimitAction is copied as it is.
                .IsNoAuthPrintOn = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common.CCommon.ChengeBoolean(source.CommonMode.NoAuthPrintOn)
                .IsNoAuthPullScanOn = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common.CCommon.ChengeBoolean(source.CommonMode.NoAuthPullScanOn)
            End With

            'Authentication.Authentication
            With .AuthMode
                ' AuthType is kept in a local for the later check that decides whether any server
                ' slots are filled from the source.
                Dim AuthType = source.AuthMode.AuthType
                .AuthType = source.AuthMode.AuthType
                ' ListOn, PublicUser and BoxAdmin are text flags in V30 and become Booleans, while
                ' AssignedAuthUser is copied unchanged.
                .IsListOn = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common.CCommon.ChengeBoolean(source.AuthMode.ListOn)
                .AssignedAuthUser = source.AuthMode.AssignedAuthUser
                .IsPublicUser = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common.CCommon.ChengeBoolean(source.AuthMode.PublicUser)
                .IsBoxAdmin = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common.CCommon.ChengeBoolean(source.AuthMode.BoxAdmin)

                With .ServerSetting
                    With .FunctionLimit
                        ' These are the function limits under server authentication, each
                        ' converted from flag text to a Boolean.
                        .IsEnablePrint = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrint)
                        .IsEnableScan = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableScan)
                        .IsEnableFaxSend = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableFaxSend)
                        .IsEnableCopy = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableCopy)
                        .IsEnablePrintSend = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrintSend)
                        .IsEnableBox = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableBox)
                    End With
                    ' The server type and domain names are copied verbatim. The Select below reads
                    ' the same source ServerType, so its text must match one of the Case labels
                    ' for the primary server slot to be filled.
                    .ServerType = source.AuthMode.ServerSetting.ServerType
                    .ActiveDirectoryDomain = source.AuthMode.ServerSetting.ActiveDirectoryDomain
                    .NtlmDomain = source.AuthMode.ServerSetting.NtlmDomain
                    .NdsTree = source.AuthMode.ServerSetting.NdsTree
                    .NdsContext = source.AuthMode.ServerSetting.NdsContext
                    .AuthenticationWithPassword = source.AuthMode.ServerSetting.AuthenticationWithPassword
                    .DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain

                    'ActiveDirectory
                    .ActiveDirectoryDomainInfoList = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList
                    ' The domain list is replaced by a new one, which discards any entries already
                    ' in dest. Each source domain becomes a fresh V32 record through the
                    ' two-argument ConvertList, which creates the record because Nothing is
                    ' passed.
                    Dim i As Integer = 0
                    '2470.変換。Activeドメイン★
                    For i = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                        .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(i), Nothing))
                    Next

                    ' k is the 1-based number of the next free server slot. It starts at 1, moves
                    ' past each slot filled from the source, and the padding loop then fills slots
                    ' k through 20.
                    Dim j, k As Integer
                    k = 1
                    '最大登録数 20
                    .AuthenticationServerInfoList = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CAuthenticationServerInfoList
                    ' Slots are filled from the source only when the authentication type is
                    ' "Server" and the server type is one of the three cases. Otherwise k stays 1
                    ' and all 20 slots are padding entries.
                    If AuthType = "Server" Then
                        Select Case source.AuthMode.ServerSetting.ServerType
                            Case "ActiveDirectory"
                                ' For Active Directory the default server is the default domain
                                ' name rather than a slot number. Slot 1 holds the primary domain,
                                ' so k moves to 2.
                                .DefaultServer = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain
                                .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                k = 2
                                'Active
                                For j = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                                    ' The j < 19 test caps the extra domains at 19, so the list
                                    ' holds at most 20 entries. With 3 domains, slots 2-4 are
                                    ' filled and k ends at 5. With 25 domains, only 19 are taken
                                    ' and k ends at 21.
                                    If j < 19 Then
                                        .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(j)))
                                        k = k + 1
                                    End If
                                Next
                            Case "Nds"
                                ' NDS has a single server entry, so the default server points at
                                ' slot "1".
                                .DefaultServer = "1"
                                .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                k = 2
                            Case "Ntlm"
                                ' NTLM likewise has one entry in slot 1, which is also the
                                ' default.
                                .DefaultServer = "1"
                                .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                k = 2
                        End Select
                    End If

                    '残り項目を作成
                    If k <= 20 Then
                        ' Padding entries carry only their slot number as Index. For example, k =
                        ' 5 gives padding entries indexed "5" to "20", and k = 21 adds none.
                        For j = k To 20
                            Dim dmy As New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CAuthenticationServerInfo
                            dmy.Index = j.ToString
                            .AuthenticationServerInfoList.Add(dmy)
                        Next

                    End If

                End With

            End With

            ' Both the source and the destination hold TrackMode at the top level.
            With .TrackMode
                ' Only TrackType is carried over in the tracking section.
                .TrackType = source.TrackMode.TrackType
            End With

            'Authentication.PublicUser
            With .PublicUserSetting
                ' The public user's identity, password and tracking values are copied verbatim,
                ' with no conversion applied to OverWritePassword or Password.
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
                    ' These are the public user's function limits, each converted from flag text
                    ' to a Boolean.
                    .IsEnablePrint = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrint)
                    .IsEnableScan = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableScan)
                    .IsEnablePrintSend = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrintSend)
                    .IsEnableCopy = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableCopy)
                    .IsEnableFaxSend = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableFaxSend)
                    .IsEnableBox = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableBox)
                End With
                With .TotalPrint
                    ' Limits are copied as they are, and only the on/off and print flags become
                    ' Booleans.
                    .Limit = source.PublicUserSetting.TotalPrint.Limit
                    .IsLimitOn = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common.CCommon.ChengeBoolean(source.PublicUserSetting.TotalPrint.LimitOn)
                End With
                With .BwPrint
                    .IsLimitOn = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common.CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.LimitOn)
                    .IsPrint = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common.CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.Print)
                    .Limit = source.PublicUserSetting.BwPrint.Limit
                End With
                With .ColorPrint
                    .IsLimitOn = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.LimitOn)
                    .IsPrint = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.Print)
                    .Limit = source.PublicUserSetting.ColorPrint.Limit
                End With
                With .ColorSend
                    ' Color send has only its send flag to convert.
                    .IsSend = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorSend.Send)
                End With
            End With

        End With

        '終了
        Return dest

    End Function

    ''' <summary>
    ''' Activeドメイン情報クラスの変換
    ''' </summary>
    ''' <param name="objV30ActiveDirectoryDomainInfo"></param>
    ''' <param name="objV32ActiveDirectoryDomainInfo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertList(ByVal objV30ActiveDirectoryDomainInfo As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo, _
                                       ByRef objV32ActiveDirectoryDomainInfo As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) _
                                       As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

        'インスタンスを生成（必要な場合）
        If objV32ActiveDirectoryDomainInfo Is Nothing Then objV32ActiveDirectoryDomainInfo = New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

        'データ変換
        With objV32ActiveDirectoryDomainInfo
            ' Index and Entry stay in their source form here, and Entry is not turned into a
            ' Boolean as it is in the server-slot overload. Only these three fields are written,
            ' so the other fields of a record passed in for reuse keep their values.
            .Index = objV30ActiveDirectoryDomainInfo.Index
            .Entry = objV30ActiveDirectoryDomainInfo.Entry
            .ActiveDirectoryDomain = objV30ActiveDirectoryDomainInfo.ActiveDirectoryDomain
        End With

        'データセット
        Return objV32ActiveDirectoryDomainInfo

    End Function

    ''' <summary>
    ''' サーバー設定タイプ（ID単体）クラスの変換
    ''' </summary>
    ''' <param name="objV30ServerSetting"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertList(ByVal objV30ServerSetting As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CServerSetting _
                                       ) _
                                       As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CAuthenticationServerInfo

        'サーバー設定タイプ（ID単体）のデータがActvieドメイン情報
        Dim objV32AuthenticationServerInfo As New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CAuthenticationServerInfo


        'データ変換
        With objV32AuthenticationServerInfo

            'サーバー設定で、”サーバー認証の認証サーバー”、”オートログインの認証機能 disable”の場合だけのデータ
            Select Case objV30ServerSetting.ServerType
                ' This builds server slot 1 from the primary server setting, and ServerName takes
                ' the domain, NDS tree or NTLM domain depending on the type. A server type outside
                ' the three cases returns an entry holding only its constructor values.
                ' ActiveDirectoryInfo, NdsInfo and NtlmInfo are written without being created, so
                ' they must exist on a new entry.
                Case "ActiveDirectory"
                    .Index = "1"
                    .IsEntryInfo = True
                    .ServerName = objV30ServerSetting.ActiveDirectoryDomain
                    .ServerType = "ActiveDirectory"
                    .ActiveDirectoryInfo.ActiveDirectoryDomain = objV30ServerSetting.ActiveDirectoryDomain
                    'データ移行
                    'V32.1編集状態の設定
                    With objV32AuthenticationServerInfo
                        ' The flag is read from the new entry, adjusted by SetEditFlag and written
                        ' back. A DeleteNoEdit value becomes Add, and any other value stays as it
                        ' is.
                        Dim EditFlag As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag = .EditFlag
                        SetEditFlag(EditFlag)
                        .EditFlag = EditFlag
                    End With
                Case "Nds"
                    .Index = "1"
                    .IsEntryInfo = True
                    .ServerType = "Nds"
                    ' For NDS the tree name doubles as the server name, and the context goes only
                    ' into NdsInfo.
                    .ServerName = objV30ServerSetting.NdsTree
                    .NdsInfo.NdsTree = objV30ServerSetting.NdsTree
                    .NdsInfo.NdsContext = objV30ServerSetting.NdsContext
                    'データ移行
                    'V32.1編集状態の設定
                    With objV32AuthenticationServerInfo
                        Dim EditFlag As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag = .EditFlag
                        SetEditFlag(EditFlag)
                        .EditFlag = EditFlag
                    End With
                Case "Ntlm"
                    .Index = "1"
                    .IsEntryInfo = True
                    .ServerType = "Ntlm"
                    ' For NTLM the domain name serves as both the server name and the NtlmInfo
                    ' domain.
                    .ServerName = objV30ServerSetting.NtlmDomain
                    .NtlmInfo.NtlmDomain = objV30ServerSetting.NtlmDomain
                    'データ移行
                    'V32.1編集状態の設定
                    With objV32AuthenticationServerInfo
                        Dim EditFlag As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag = .EditFlag
                        SetEditFlag(EditFlag)
                        .EditFlag = EditFlag
                    End With
            End Select
        End With


        'データセット
        Return objV32AuthenticationServerInfo

    End Function


    ''' <summary>
    ''' サーバー設定タイプ（ID単体）クラスの変換
    ''' </summary>
    ''' <param name="objV30ActiveDirectoryDomainInfo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertList(ByVal objV30ActiveDirectoryDomainInfo As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) _
                                       As DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CAuthenticationServerInfo

        'サーバー設定タイプ（ID単体）のデータがActvieドメイン情報
        Dim objV32AuthenticationServerInfo As New DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter.CAuthenticationServerInfo

        'データ変換
        With objV32AuthenticationServerInfo
            'サーバー設定がカンマ区切りのActvieドメイン情報の場合のデータ変換
            .Index = objV30ActiveDirectoryDomainInfo.Index
            ' The source Index is kept, so these entries are numbered as in the source rather than
            ' by slot; ChengeBoolean maps empty Entry text to False.
            .IsEntryInfo = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV32.Common.CCommon.ChengeBoolean(objV30ActiveDirectoryDomainInfo.Entry)
            ' Every extra domain is typed as Active Directory, with the domain name used as its
            ' server name.
            .ServerType = "ActiveDirectory"
            .ServerName = objV30ActiveDirectoryDomainInfo.ActiveDirectoryDomain
            .ActiveDirectoryInfo.ActiveDirectoryDomain = objV30ActiveDirectoryDomainInfo.ActiveDirectoryDomain

            'データ移行
            'V32.1編集状態の設定
            With objV32AuthenticationServerInfo
                ' This applies the same edit-flag adjustment as the primary slot.
                Dim EditFlag As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag = .EditFlag
                SetEditFlag(EditFlag)
                .EditFlag = EditFlag
            End With
        End With

        'データセット
        Return objV32AuthenticationServerInfo

    End Function


    ''' <summary>
    ''' 編集状態の設定
    ''' </summary>
    ''' <param name="enmEditFlag">[IN]設定値</param>
    ''' <remarks></remarks>
    Private Shared Sub SetEditFlag(ByRef enmEditFlag As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag)
        ' Only DeleteNoEdit is changed, and it becomes Add. Every other value is left as it was
        ' passed in.
        Select Case enmEditFlag
            Case DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.DeleteNoEdit
                enmEditFlag = DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Add
        End Select
    End Sub

End Class
End Namespace
