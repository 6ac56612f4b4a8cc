' Converts V3.2.2 user-authentication settings into the V34 form. ConvertItem copies the common,
' authentication, track and public-user settings, using ChengeBoolean for text flags and
' GetEditFlag for the edit flag. For server authentication it puts the global server entry first
' as index "1", adds up to 19 Active Directory domain entries, and pads the list with blank
' entries up to index 20. The ConvertList overloads each build one list element. The two that
' produce CAuthenticationServerInfo pass the new element's edit flag through SetEditFlag, which
' turns Unknown into Change.
Option Explicit On
Option Strict On

Imports System

Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter
Imports System.Runtime.InteropServices
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV34.Common.CCommon
Imports V322 = DRADEVIO.bt.psa.v4.DataObjectV322
Imports V34 = DRADEVIO.bt.psa.v4.DataObjectV34

Namespace V322toV34.UserAuth

Public Class CAuthSetting

    ''' <summary>
    ''' Fills dest, creating it when it is Nothing and handing it back through the ByRef argument as
    ''' well as the return value. Every nested source setting is read without a null check, so
    ''' source and its sub-objects must all exist.
    ''' </summary>
    Public Shared Function ConvertItem(ByVal source As V322.Device.UserAuth.CAuthSetting, _
                                       ByRef dest As V34.Device.UserAuth.CAuthSetting) As V34.Device.UserAuth.CAuthSetting
        Dim intIndex As Integer = 0
        Dim strAuthType As String
        Dim intCount As Integer
        Dim objNewAuthenticationServerInfo As V34.Device.UserAuth.Parameter.CAuthenticationServerInfo

        If dest Is Nothing Then
            dest = New V34.Device.UserAuth.CAuthSetting
        End If

        With dest
            .EditFlag = GetEditFlag(source.EditFlag)

            '共通設定
            With .CommonMode
                .LimitAction = source.CommonMode.LimitAction
                .IsNoAuthPrintOn = ChengeBoolean(source.CommonMode.NoAuthPrintOn)
                .IsNoAuthPullScanOn = ChengeBoolean(source.CommonMode.NoAuthPullScanOn)
            End With
            With .AuthMode
                ' The source auth type is kept in a local so the server-list step, deep inside the
                ' nested With blocks, can decide whether real server entries are built.
                strAuthType = source.AuthMode.AuthType
                .AuthType = source.AuthMode.AuthType
                .IsListOn = ChengeBoolean(source.AuthMode.ListOn)
                .AssignedAuthUser = source.AuthMode.AssignedAuthUser
                .IsPublicUser = ChengeBoolean(source.AuthMode.PublicUser)
                .IsBoxAdmin = ChengeBoolean(source.AuthMode.BoxAdmin)
                'サーバー設定
                With .ServerSetting
                    'UnityのFunctionLimitだけ処理を行う
                    With .FunctionLimit
                        .IsEnablePrint = ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrint)
                        .IsEnableScan = ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableScan)
                        .IsEnableFaxSend = ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableFaxSend)
                        .IsEnableCopy = ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableCopy)
                        .IsEnablePrintSend = ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrintSend)
                        .IsEnableBox = ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableBox)
                        ' These two flags are already Boolean in the source and are copied
                        ' directly, unlike the text flags above that go through ChengeBoolean.
                        .IsEnableScanToUsb = source.AuthMode.ServerSetting.FunctionLimit.IsEnableScanToUsb
                        .IsEnableAddressManualInput = source.AuthMode.ServerSetting.FunctionLimit.IsEnableAddressManualInput
                    End With
                    '---2011/10/07 ADD--------------------------------------------begin
                    If source.AuthMode.ServerSetting.ServerType = "NdsOverTcpIp" Then
                        .ServerType = "Nds"
                    Else
                        .ServerType = source.AuthMode.ServerSetting.ServerType
                    End If
                    .ActiveDirectoryDomain = source.AuthMode.ServerSetting.ActiveDirectoryDomain
                    .NtlmDomain = source.AuthMode.ServerSetting.NtlmDomain
                    .NdsTree = source.AuthMode.ServerSetting.NdsTree
                    .NdsContext = source.AuthMode.ServerSetting.NdsContext
                    '---2011/10/07 ADD----------------------------------------------end
                    .AuthenticationWithPassword = source.AuthMode.ServerSetting.AuthenticationWithPassword
                    .DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain

                    'AD設定
                    .ActiveDirectoryDomainInfoList = New V34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList()
                    ' A fresh V34 domain list replaces whatever dest held, and every source domain
                    ' entry is copied one-for-one. Passing Nothing makes ConvertList create each
                    ' element.
                    For intCount = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                        .ActiveDirectoryDomainInfoList.Add( _
                            ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(intCount), Nothing))
                    Next
                    'MAX数だけ生成する
                    Dim intLoopCount As Integer = 1
                    .AuthenticationServerInfoList = New V34.Device.UserAuth.Parameter.CAuthenticationServerInfoList()
                    ' ユーザー認証種別にサーバーが指定された場合
                    Dim strServerType As String
                    ' Only the "Server" auth type gets real entries. Any other auth type, or a
                    ' server type outside the three cases, leaves the list to be filled entirely
                    ' by the padding.
                    If strAuthType = "Server" Then
                        strServerType = .ServerType
                        ' サーバー種別ごとに処理を行う
                        Select Case strServerType
                            'Active Directory
                            Case "ActiveDirectory"
                                ' The Active Directory default comes from the source setting. Nds
                                ' and Ntlm instead use "1", the index of their single global
                                ' entry.
                                .DefaultServer = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain
                                ' グローバル設定の「ActiveDirectory設定」の1件目をを展開する
                                .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                ' サーバー設定の「ActiveDirectory設定」を展開する
                                intLoopCount = 2
                                ' At most 19 domain entries fit after the global one. With 25
                                ' source entries, intCount 0 to 18 are added, intLoopCount climbs
                                ' from 2 to 21, and padding is skipped. With 3 entries,
                                ' intLoopCount ends at 5 and padding adds indexes 5 to 20.
                                For intCount = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                                    If intCount < 19 Then
                                        .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(intCount)))
                                        intLoopCount += 1
                                    End If
                                Next

                                'NDS
                            Case "Nds"
                                ' Nds and Ntlm contribute only the global entry. intLoopCount = 2
                                ' then makes the padding add indexes 2 to 20, for 20 entries in
                                ' all.
                                .DefaultServer = "1"
                                .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                intLoopCount = 2

                                'NTLM
                            Case "Ntlm"
                                .DefaultServer = "1"
                                .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                intLoopCount = 2
                        End Select
                    End If
                    ' 足りない分を生成する
                    If intLoopCount <= 20 Then
                        For intIndex = intLoopCount To 20
                            objNewAuthenticationServerInfo = New V34.Device.UserAuth.Parameter.CAuthenticationServerInfo()
                            ' Padding entries get only an Index as text; every other field keeps
                            ' the V34 object's defaults.
                            objNewAuthenticationServerInfo.Index = intIndex.ToString()
                            .AuthenticationServerInfoList.Add(objNewAuthenticationServerInfo)
                        Next
                    End If

                End With
            End With

            'トラック設定
            With .TrackMode
                ' Only the track type is carried over for track mode.
                .TrackType = source.TrackMode.TrackType
            End With

            'パブリックユーザー設定
            With .PublicUserSetting
                ' Public-user fields are copied one by one, including the password as stored in
                ' the source, with no conversion.
                .AuthNo = source.PublicUserSetting.AuthNo
                .UserType = source.PublicUserSetting.UserType
                .Address = source.PublicUserSetting.Address
                .UserName = source.PublicUserSetting.UserName
                .OverWritePassword = source.PublicUserSetting.OverWritePassword
                .Password = source.PublicUserSetting.Password
                .TargetTrackType = source.PublicUserSetting.TargetTrackType
                .TrackID = source.PublicUserSetting.TrackID
                .TrackName = source.PublicUserSetting.TrackName

                '機能制限設定
                With .FunctionLimit
                    .IsEnablePrint = ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrint)
                    .IsEnableScan = ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableScan)
                    .IsEnablePrintSend = ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrintSend)
                    .IsEnableCopy = ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableCopy)
                    .IsEnableFaxSend = ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableFaxSend)
                    .IsEnableBox = ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableBox)
                    ' As in the server function limits, these two are copied as Booleans while the
                    ' rest are converted from text.
                    .IsEnableAddressManualInput = source.PublicUserSetting.FunctionLimit.IsEnableAddressManualInput
                    .IsEnableScanToUsb = source.PublicUserSetting.FunctionLimit.IsEnableScanToUsb
                End With
                'プリント枚数制限
                With .TotalPrint
                    ' Limits are copied unchanged; only the on/off text flags are converted.
                    .Limit = source.PublicUserSetting.TotalPrint.Limit
                    .IsLimitOn = ChengeBoolean(source.PublicUserSetting.TotalPrint.LimitOn)
                End With
                'モノクロプリント制限
                With .BwPrint
                    .IsLimitOn = ChengeBoolean(source.PublicUserSetting.BwPrint.LimitOn)
                    ' Print and LimitOn are separate text flags here, and each one is converted on
                    ' its own.
                    .IsPrint = ChengeBoolean(source.PublicUserSetting.BwPrint.Print)
                    .Limit = source.PublicUserSetting.BwPrint.Limit
                End With
                'フルカラープリント制限
                With .ColorPrint
                    .IsLimitOn = ChengeBoolean(source.PublicUserSetting.ColorPrint.LimitOn)
                    .IsPrint = ChengeBoolean(source.PublicUserSetting.ColorPrint.Print)
                    .Limit = source.PublicUserSetting.ColorPrint.Limit
                End With
                'フルカラー送信制限
                With .ColorSend
                    ' Colour send has a single permission flag and no limit value.
                    .IsSend = ChengeBoolean(source.PublicUserSetting.ColorSend.Send)
                End With

            End With
        End With
        ' The same object that was filled, and possibly created, above is returned.
        ConvertItem = dest
    End Function

    '-----------------------------------------------------------------------------------------
    ' V3.2.2GNext形式の「ActiveDirectory設定」をV3.4形式の「ActiveDirectoryドメインリスト設定」に変換する
    ' 【引数】
    '   V3.2.2GNext形式の「ActiveDirectory設定」
    ' 【戻り値】
    '   V3.4形式の「ActiveDirectoryドメインリスト設定」
    '-----------------------------------------------------------------------------------------
    Public Shared Function ConvertList(ByVal source As V322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo, _
                                       ByRef dest As V34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As V34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

        ' dest is ByRef, so a caller passing a variable also receives the created object through
        ' it.
        If dest Is Nothing Then
            dest = New V34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
        End If

        With dest
            ' Index, Entry and domain are copied as text, with no renumbering or Boolean
            ' conversion.
            .Index = source.Index                                   ' INDEX
            .Entry = source.Entry                                   ' 登録状況
            .ActiveDirectoryDomain = source.ActiveDirectoryDomain   ' AD登録情報
        End With

        ConvertList = dest
    End Function

    '-----------------------------------------------------------------------------------------
    ' V3.2.2GNext形式の「サーバー設定」をV3.4形式の「サーバー設定」に変換する
    ' 【引数】
    '   V3.2.2GNext形式の「サーバー設定」
    ' 【戻り値】
    '   V3.4形式の「サーバー設定」
    '-----------------------------------------------------------------------------------------
    Public Shared Function ConvertList(ByVal source As V322.Device.UserAuth.Parameter.CServerSetting) As V34.Device.UserAuth.Parameter.CAuthenticationServerInfo
        ' If ServerType matches none of the cases, the returned object carries only its
        ' constructor defaults.
        Dim objAuthenticationServerInfo As New V34.Device.UserAuth.Parameter.CAuthenticationServerInfo
        With objAuthenticationServerInfo
            Select Case source.ServerType
                Case "ActiveDirectory"
                    ' The global entry always takes index "1", which is why ConvertItem starts its
                    ' later entries and padding at 2.
                    .Index = "1"                                                        ' INDEXに固定値を設定
                    .IsEntryInfo = True                                                 '登録情報1件目に対する設定
                    .ServerName = source.ActiveDirectoryDomain
                    .ServerType = "ActiveDirectory"
                    .ActiveDirectoryInfo.ActiveDirectoryDomain = source.ActiveDirectoryDomain
                    SetEditFlag(.EditFlag)
                ' This overload still sees the unconverted source type, so both NDS spellings are
                ' listed and both are written as "Nds".
                Case "Nds", "NdsOverTcpIp"
                    .Index = "1"                                                        ' INDEXに固定値を設定
                    .IsEntryInfo = True                                                 '登録情報1件目に対する設定
                    .ServerType = "Nds"
                    ' For NDS the tree name doubles as the server name, just as the domain does
                    ' for Active Directory and NTLM.
                    .ServerName = source.NdsTree
                    .NdsInfo.NdsTree = source.NdsTree
                    .NdsInfo.NdsContext = source.NdsContext
                    SetEditFlag(.EditFlag)
                Case "Ntlm"
                    .Index = "1"                                                        ' INDEXに固定値を設定
                    .IsEntryInfo = True                                                 '登録情報1件目に対する設定
                    .ServerType = "Ntlm"
                    .ServerName = source.NtlmDomain
                    .NtlmInfo.NtlmDomain = source.NtlmDomain
                    SetEditFlag(.EditFlag)
            End Select
        End With

        ConvertList = objAuthenticationServerInfo
    End Function

    '-----------------------------------------------------------------------------------------
    ' V3.2.2GNext形式の「ActiveDirectoryDomainInfoList」をV3.4形式の「ActiveDirectoryDomainInfoList」に変換する
    ' 【引数】
    '   V3.2.2GNext形式の「ActiveDirectoryDomainInfoList」
    ' 【戻り値】
    '   V3.4形式の「ActiveDirectoryDomainInfoList」
    '-----------------------------------------------------------------------------------------
    Public Shared Function ConvertList(ByVal source As V322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As V34.Device.UserAuth.Parameter.CAuthenticationServerInfo
        Dim objAuthenticationServerInfo As New V34.Device.UserAuth.Parameter.CAuthenticationServerInfo
        With objAuthenticationServerInfo
            ' The source Index is kept as is, not replaced with the entry's position in the list.
            .Index = source.Index                                               ' INDEXを設定
            ' ChengeBoolean maps empty Entry text to False.
            .IsEntryInfo = ChengeBoolean(source.Entry)                                                 '登録情報1件目に対する設定
            ' Entries built here are always Active Directory, because only the Active Directory
            ' branch of ConvertItem calls this overload.
            .ServerType = "ActiveDirectory"
            .ServerName = source.ActiveDirectoryDomain
            .ActiveDirectoryInfo.ActiveDirectoryDomain = source.ActiveDirectoryDomain
            ' SetEditFlag only changes the value when the new object's EditFlag starts as Unknown.
            SetEditFlag(.EditFlag)
        End With

        ConvertList = objAuthenticationServerInfo
    End Function

    '-----------------------------------------------------------------------------------------
    ' EditFlagの変換を行う
    '　EditFlagは、「Add」、「Del」、「None」、「Change」、「Uknown」、「Initialize」、「Multi」の
    '　いずれかを持つこと。
    '-----------------------------------------------------------------------------------------
    Private Shared Sub SetEditFlag(ByRef enmEditFlag As V34.Device.Common.CEnumDefine.EEditFlag)
        ' Unknown becomes Change and every other value is left untouched. The ByRef argument
        ' carries the new value back into the caller's EditFlag.
        Select Case enmEditFlag
            Case V34.Device.Common.CEnumDefine.EEditFlag.Unknown '「Unknown」⇒「Change」
                enmEditFlag = V34.Device.Common.CEnumDefine.EEditFlag.Change
            Case Else
                ' そのまま
        End Select
    End Sub

End Class

End Namespace
