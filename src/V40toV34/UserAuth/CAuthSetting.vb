' Converts a v4.0 user authentication setting into the v3.4 model field by field, turning string
' flags into Booleans through CCommon.ChengeBoolean and edit flags through CCommon.GetEditFlag.
' ConvertItem drives the copy and calls the ConvertList overloads to build list entries. One
' overload copies Active Directory domain entries, one builds the primary server entry from the
' server setting, and one turns a domain entry into an authentication server entry. The
' authentication server list always ends with 20 entries: the primary server first, then domains,
' then empty padding. Each built server entry passes its edit flag through SetEditFlag.
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV34.Common
Imports dat40 = DRADEVIO.bt.psa.v4.DataObjectV40
Imports dat34 = DRADEVIO.bt.psa.v4.DataObjectV34

Namespace V40toV34.UserAuth
''' <summary>
''' クラス名：    CAuthSetting
''' 　[ 概 査 ]  ユーザ認証設定情報を変換する。
''' 　[ 機 能 ]
''' 　[ 備 考 ]  
''' </summary>
''' <remarks></remarks>
Public Class CAuthSetting

    ''' <summary>データをセットする</summary>
    ''' <param name="source">変換元オブジェクト</param>
    ''' <param name="dest">変換先オブジェクト</param>
    ''' <returns>変換先オブジェクト</returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertItem(ByVal source As dat40.Device.UserAuth.CAuthSetting, _
                                        ByRef dest As dat34.Device.UserAuth.CAuthSetting) As dat34.Device.UserAuth.CAuthSetting
        ' dest is ByRef, so when the caller passes Nothing the new instance is written back to the
        ' caller's variable as well as returned. Only the two server lists are created below; the
        ' other nested objects of dest, such as CommonMode and PublicUserSetting, are written into
        ' as they already stand.
        If dest Is Nothing Then
            dest = New dat34.Device.UserAuth.CAuthSetting
        End If

        With dest
            ' source must not be Nothing, and neither may any nested object read below, or the
            ' access throws NullReferenceException.
            .EditFlag = CCommon.GetEditFlag(source.EditFlag)

            '●Common
            With .CommonMode
                .LimitAction = source.CommonMode.LimitAction
                ' String flags such as this one go through ChengeBoolean, so an empty value
                ' becomes False, while an unconvertible one stops the whole conversion with an
                ' exception.
                .IsNoAuthPrintOn = CCommon.ChengeBoolean(source.CommonMode.NoAuthPrintOn)
                .IsNoAuthPullScanOn = CCommon.ChengeBoolean(source.CommonMode.NoAuthPullScanOn)

            End With

            '●Auth Mode
            With .AuthMode

                '認証方式
                Dim strAuthType As String = source.AuthMode.AuthType

                ' The auth type string is also kept in strAuthType, which decides below whether
                ' any configured server entry is built.
                .AuthType = source.AuthMode.AuthType
                .IsListOn = CCommon.ChengeBoolean(source.AuthMode.ListOn)
                .AssignedAuthUser = source.AuthMode.AssignedAuthUser
                .IsPublicUser = CCommon.ChengeBoolean(source.AuthMode.PublicUser)
                .IsBoxAdmin = CCommon.ChengeBoolean(source.AuthMode.BoxAdmin)

                With .ServerSetting
                    '●Server Setting
                    With .FunctionLimit
                        .IsEnablePrint = CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrint)
                        .IsEnableScan = CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableScan)
                        .IsEnableFaxSend = CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableFaxSend)
                        .IsEnableCopy = CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableCopy)
                        .IsEnablePrintSend = CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrintSend)
                        .IsEnableBox = CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableBox)
                        ' These two are copied as they are rather than through ChengeBoolean.
                        .IsEnableAddressManualInput = source.AuthMode.ServerSetting.FunctionLimit.IsEnableAddressManualInput
                        .IsEnableScanToUsb = source.AuthMode.ServerSetting.FunctionLimit.IsEnableScanToUsb

                    End With

                    .ServerType = source.AuthMode.ServerSetting.ServerType                              'サーバータイプ
                    .ActiveDirectoryDomain = source.AuthMode.ServerSetting.ActiveDirectoryDomain        'Active Directoryドメイン名
                    .NtlmDomain = source.AuthMode.ServerSetting.NtlmDomain                              'NTLMドメイン名
                    .NdsTree = source.AuthMode.ServerSetting.NdsTree                                    'Ndsツリー名
                    .NdsContext = source.AuthMode.ServerSetting.NdsContext                              'Ndsコンテキスト名
                    .AuthenticationWithPassword = source.AuthMode.ServerSetting.AuthenticationWithPassword
                    .DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain

                    ' A fresh list replaces whatever dest held, so a reused dest does not keep old
                    ' domains. Every source domain is copied here, with no 19-entry cap as in the
                    ' server list below.
                    .ActiveDirectoryDomainInfoList = New dat34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList

                    For i As Integer = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                        ' Passing Nothing as dest makes ConvertList create a new entry for each
                        ' domain.
                        .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(i), Nothing))
                    Next


                    '初期化
                    Dim j As Integer = 1

                    ' This list is also replaced with a new one. j holds the next 1-based slot
                    ' number still to be filled, so it stays 1 when no server entry is added.
                    .AuthenticationServerInfoList = New dat34.Device.UserAuth.Parameter.CAuthenticationServerInfoList

                    ' Only the Server auth type with a handled ServerType gets a primary entry.
                    ' For any other auth type or server type, j stays 1 and the whole list is
                    ' padding.
                    If strAuthType = "Server" Then

                        Select Case source.AuthMode.ServerSetting.ServerType
                            Case "ActiveDirectory"

                                ' For Active Directory the default server is the default domain
                                ' value itself, whereas Nds and Ntlm point at slot number 1 of
                                ' their single entry.
                                .DefaultServer = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain

                                ' The primary entry built from the server setting takes slot 1, so
                                ' the next free slot is 2.
                                .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                j = 2
                                For i As Integer = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                                    ' At most 19 domains are added, so together with the primary
                                    ' entry the list never passes 20. These entries keep the
                                    ' source domain's own Index rather than j.
                                    If i < 19 Then
                                        .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(i)))
                                        j += 1
                                    End If
                                Next

                            Case "Nds"

                                .DefaultServer = "1"

                                .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                j = 2
                            Case "Ntlm"

                                .DefaultServer = "1"

                                .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                j = 2
                        End Select
                    End If

                    ' Fills slots j through 20 with empty entries numbered by slot. Example:
                    ' Active Directory with 3 domains adds 4 entries, leaves j at 5, and pads
                    ' slots 5 to 20 with 16 entries, for 20 in all. With 19 or more domains, j
                    ' reaches 21 and nothing is padded.
                    If j <= 20 Then

                        For i As Integer = j To 20
                            Dim objAuthenticationServerInfo As New dat34.Device.UserAuth.Parameter.CAuthenticationServerInfo
                            ' Padding entries carry only their slot number as Index; all other
                            ' fields keep the constructor's defaults.
                            objAuthenticationServerInfo.Index = i.ToString
                            .AuthenticationServerInfoList.Add(objAuthenticationServerInfo)
                        Next
                    End If
                End With

            End With

            '●Track Mode
            .TrackMode.TrackType = source.TrackMode.TrackType      'トラック情報種別

            '●パブリックユーザー設定
            With .PublicUserSetting
                ' Public user identity, track and icon values are copied directly; only the string
                ' flags below go through ChengeBoolean.
                .AuthNo = source.PublicUserSetting.AuthNo
                .UserType = source.PublicUserSetting.UserType
                .Address = source.PublicUserSetting.Address
                .UserName = source.PublicUserSetting.UserName
                .OverWritePassword = source.PublicUserSetting.OverWritePassword
                .Password = source.PublicUserSetting.Password
                .TargetTrackType = source.PublicUserSetting.TargetTrackType

                .TrackID = source.PublicUserSetting.TrackID
                .TrackName = source.PublicUserSetting.TrackName
                .IconID = source.PublicUserSetting.IconID

                With .FunctionLimit
                    .IsEnablePrint = CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrint)
                    .IsEnableScan = CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableScan)
                    .IsEnablePrintSend = CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrintSend)
                    .IsEnableCopy = CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableCopy)
                    .IsEnableFaxSend = CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableFaxSend)
                    .IsEnableBox = CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableBox)
                    .IsEnableAddressManualInput = source.PublicUserSetting.FunctionLimit.IsEnableAddressManualInput
                    .IsEnableScanToUsb = source.PublicUserSetting.FunctionLimit.IsEnableScanToUsb
                End With

                With .TotalPrint
                    ' Limit is copied as it is, while its LimitOn flag becomes a Boolean; the same
                    ' pairing repeats for the black-and-white and colour print limits.
                    .Limit = source.PublicUserSetting.TotalPrint.Limit
                    .IsLimitOn = CCommon.ChengeBoolean(source.PublicUserSetting.TotalPrint.LimitOn)
                End With

                With .BwPrint
                    .IsLimitOn = CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.LimitOn)
                    .IsPrint = CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.Print)
                    .Limit = source.PublicUserSetting.BwPrint.Limit
                End With

                With .ColorPrint
                    .IsLimitOn = CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.LimitOn)
                    .IsPrint = CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.Print)
                    .Limit = source.PublicUserSetting.ColorPrint.Limit
                End With

                With .ColorSend
                    .IsSend = CCommon.ChengeBoolean(source.PublicUserSetting.ColorSend.Send)
                End With
            End With
        End With

        Return dest

    End Function

    ''' <summary>
    ''' データをコピーする
    ''' </summary>
    ''' <param name="source"></param>
    ''' <param name="dest"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertList(ByVal source As CActiveDirectoryDomainInfo, _
                                       ByRef dest As dat34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) _
                                       As dat34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

        ' As in ConvertItem, a Nothing dest is replaced by a new instance that goes back through
        ' the ByRef parameter, and an existing dest is overwritten in place.
        If dest Is Nothing Then
            dest = New dat34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
        End If
        

        With dest
            ' Entry is copied here as the raw value, unlike the ConvertList overload that turns it
            ' into a Boolean IsEntryInfo.
            .Index = source.Index
            .Entry = source.Entry
            .ActiveDirectoryDomain = source.ActiveDirectoryDomain
        End With

        Return dest

    End Function

    ''' <summary>
    ''' データをコピーする
    ''' </summary>
    ''' <param name="source"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertList( _
            ByVal source As CServerSetting _
    ) As dat34.Device.UserAuth.Parameter.CAuthenticationServerInfo

        ' Always builds a new entry. If ServerType is none of the three handled names, the entry
        ' is returned with default fields, though ConvertItem only calls this overload for those
        ' three types.
        Dim dest As New dat34.Device.UserAuth.Parameter.CAuthenticationServerInfo

        With dest
            Select Case source.ServerType
                Case "ActiveDirectory"

                    ' The primary server always takes slot 1 and is marked as registered. Its
                    ' server name is the domain, the tree or the NTLM domain, depending on the
                    ' type.
                    .Index = "1"
                    .IsEntryInfo = True
                    .ServerName = source.ActiveDirectoryDomain

                    .ServerType = "ActiveDirectory"

                    .ActiveDirectoryInfo.ActiveDirectoryDomain = source.ActiveDirectoryDomain


                    ' EditFlag is passed ByRef so that SetEditFlag can replace the value held by
                    ' this new entry.
                    SetEditFlag(.EditFlag)

                Case "Nds"

                    .Index = "1"
                    .IsEntryInfo = True

                    .ServerType = "Nds"

                    .ServerName = source.NdsTree

                    ' Nds keeps both the tree and the context, but only the tree serves as
                    ' ServerName.
                    .NdsInfo.NdsTree = source.NdsTree
                    .NdsInfo.NdsContext = source.NdsContext

                    SetEditFlag(.EditFlag)
                Case "Ntlm"

                    .Index = "1"
                    .IsEntryInfo = True

                    .ServerType = "Ntlm"

                    .ServerName = source.NtlmDomain

                    .NtlmInfo.NtlmDomain = source.NtlmDomain

                    SetEditFlag(.EditFlag)

            End Select
        End With

        Return dest

    End Function

    ''' <summary>
    ''' 型をキャストする
    ''' </summary>
    ''' <param name="source"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertList( _
            ByVal source As CActiveDirectoryDomainInfo) _
    As dat34.Device.UserAuth.Parameter.CAuthenticationServerInfo

        Dim dest As New dat34.Device.UserAuth.Parameter.CAuthenticationServerInfo

        With dest
            ' Unlike the primary entry, the slot number comes from the domain's own Index, and
            ' registration comes from its Entry string, so an empty Entry gives False.
            .Index = source.Index
            .IsEntryInfo = CCommon.ChengeBoolean(source.Entry)
            .ServerType = "ActiveDirectory"
            .ServerName = source.ActiveDirectoryDomain

            .ActiveDirectoryInfo.ActiveDirectoryDomain = source.ActiveDirectoryDomain

            SetEditFlag(.EditFlag)
        End With

        Return dest

    End Function

    ''' <summary>
    ''' EDITフラグを変換する
    ''' </summary>
    ''' <param name="enmEditFlag"></param>
    ''' <remarks></remarks>
    Private Shared Sub SetEditFlag( _
            ByRef enmEditFlag As dat34.Device.Common.CEnumDefine.EEditFlag _
    )
        ' Only SUBSTITUTED is changed; every other value, including NEW, is left as it came in.
        Select Case enmEditFlag
            '直登録時にEDITフラグがSUBSTITUTED(代替設定)だった為、NEWに変換
            Case dat34.Device.Common.CEnumDefine.EEditFlag.SUBSTITUTED
                enmEditFlag = dat34.Device.Common.CEnumDefine.EEditFlag.[NEW]
        End Select
    End Sub

End Class
End Namespace
