' Converts version-3.0 user-authentication settings into the version-3.2.2 object, copying values
' section by section. Text flags become Booleans through CCommon.ChengeBoolean and edit flags are
' translated through CCommon.GetEditFlag. ConvertItem drives the work and calls the ConvertList
' overloads. The two-argument overload copies Active Directory domain entries into the domain
' list, while the one-argument overloads build authentication-server entries from the server
' setting or from a domain entry. The server list always ends with 20 entries, padded with blank
' ones that carry their position as Index, and each server entry built by ConvertList passes its
' EditFlag through SetEditFlag.
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v4.DataObjectV322

Namespace V30toV322.UserAuth

''' <summary>
''' SD_User認証設定クラス
''' </summary>
''' <remarks></remarks>
Public Class CAuthSetting

    ''' <summary>
    ''' prev->cur変換
    ''' </summary>
    ''' <param name="source">変換ソース</param>
    ''' <param name="dest">変換デスチネーション</param>
    ''' <remarks></remarks>
    Public Shared Function ConvertItem(source As DataObjectV30.Device.UserAuth.CAuthSetting, ByRef dest As DataObjectV322.Device.UserAuth.CAuthSetting) _
        As DataObjectV322.Device.UserAuth.CAuthSetting

        Dim cur As DataObjectV322.Device.UserAuth.CAuthSetting
        ' iIndex is reused as the loop variable by all three loops below.
        Dim iIndex As Integer = 0

        ' A destination created here also becomes the caller's variable through ByRef. An existing
        ' object is filled in place and keeps any members this method does not assign.
        If dest Is Nothing Then
            dest = New DataObjectV322.Device.UserAuth.CAuthSetting
        End If

        Dim strAuthType As String
        ' iCounter holds the next 1-based position in AuthenticationServerInfoList, and the
        ' padding loop starts from it.
        Dim iCounter As Integer

        Dim objAuthenticationServerInfo As DataObjectV322.Device.UserAuth.Parameter.CAuthenticationServerInfo

        With dest

            ' The flag is translated member by member through GetEditFlag because the two enums
            ' belong to different versions.
            .EditFlag = DataConvertV401.UnityToUnity.V30toV322.Common.CCommon.GetEditFlag(source.EditFlag)

            With .CommonMode

                .LimitAction = source.CommonMode.LimitAction
                ' The V30 object keeps these switches as text. ChengeBoolean yields False for
                ' empty text and converts everything else.
                .IsNoAuthPrintOn = DataConvertV401.UnityToUnity.V30toV322.Common.CCommon.ChengeBoolean(source.CommonMode.NoAuthPrintOn)
                .IsNoAuthPullScanOn = DataConvertV401.UnityToUnity.V30toV322.Common.CCommon.ChengeBoolean(source.CommonMode.NoAuthPullScanOn)

            End With

            '### 20130610 ADD START ###
            With .AuthMode
                ''源氏名の本番設定の情報をコピー処理まとめる
                strAuthType = source.AuthMode.AuthType

                ' The same AuthType text was kept in strAuthType above, and the Server check later
                ' uses it to decide whether real server entries are built.
                .AuthType = source.AuthMode.AuthType
                .IsListOn = DataConvertV401.UnityToUnity.V30toV322.Common.CCommon.ChengeBoolean(source.AuthMode.ListOn)
                .AssignedAuthUser = source.AuthMode.AssignedAuthUser

                .IsPublicUser = DataConvertV401.UnityToUnity.V30toV322.Common.CCommon.ChengeBoolean(source.AuthMode.PublicUser)
                .IsBoxAdmin = DataConvertV401.UnityToUnity.V30toV322.Common.CCommon.ChengeBoolean(source.AuthMode.BoxAdmin)

                With .ServerSetting

                    With .FunctionLimit
                        .IsEnablePrint = DataConvertV401.UnityToUnity.V30toV322.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrint)
                        .IsEnableScan = DataConvertV401.UnityToUnity.V30toV322.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableScan)
                        .IsEnableFaxSend = DataConvertV401.UnityToUnity.V30toV322.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableFaxSend)
                        .IsEnableCopy = DataConvertV401.UnityToUnity.V30toV322.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableCopy)
                        .IsEnablePrintSend = DataConvertV401.UnityToUnity.V30toV322.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrintSend)
                        .IsEnableBox = DataConvertV401.UnityToUnity.V30toV322.Common.CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableBox)
                    End With

                    .ServerType = source.AuthMode.ServerSetting.ServerType
                    .ActiveDirectoryDomain = source.AuthMode.ServerSetting.ActiveDirectoryDomain
                    .NtlmDomain = source.AuthMode.ServerSetting.NtlmDomain
                    .NdsTree = source.AuthMode.ServerSetting.NdsTree
                    .NdsContext = source.AuthMode.ServerSetting.NdsContext
                    .AuthenticationWithPassword = source.AuthMode.ServerSetting.AuthenticationWithPassword
                    .DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain

                    ' A new list replaces any existing one, so passing an already filled dest does
                    ' not append duplicates.
                    .ActiveDirectoryDomainInfoList = New DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList

                    ' Every source domain entry is copied here through the two-argument
                    ' ConvertList, and passing Nothing gives each one a fresh object. Unlike the
                    ' server list below, this copy has no 19-entry limit.
                    For iIndex = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                        .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(iIndex), Nothing))
                    Next

                    iCounter = 1
                    ' The server list is rebuilt from empty for the same reason as the domain
                    ' list.
                    .AuthenticationServerInfoList = New DataObjectV322.Device.UserAuth.Parameter.CAuthenticationServerInfoList
                    ' Only the Server auth type produces real server entries. For any other type
                    ' iCounter stays 1 and the list is all padding, for example 20 blank entries
                    ' with Index "1" through "20".
                    If strAuthType = "Server" Then



                        ' A ServerType other than the three cases adds nothing and leaves iCounter
                        ' at 1.
                        Select Case source.AuthMode.ServerSetting.ServerType
                            Case "ActiveDirectory"

                                ' Unlike the Nds and Ntlm cases, the default server here is the
                                ' domain text rather than "1".
                                .DefaultServer = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain

                                '0行目
                                .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                ' The server-setting entry takes position 1, so domain entries
                                ' start at position 2.
                                iCounter = 2

                                '1以降
                                For iIndex = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                                    ' Domain entries are capped at 19 so the list never exceeds
                                    ' 20. For example, 25 domains add iIndex 0 to 18 and leave
                                    ' iCounter at 21 with no padding, while 3 domains leave
                                    ' iCounter at 5.
                                    If iIndex < 19 Then
                                        .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(iIndex)))
                                        iCounter = iCounter + 1
                                    End If
                                Next

                            Case "Nds"

                                ' The value "1" matches the Index that ConvertList gives the
                                ' single server entry.
                                .DefaultServer = "1"
                                .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                iCounter = 2

                            Case "Ntlm"

                                .DefaultServer = "1"
                                .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                iCounter = 2

                        End Select
                    End If

                    ' Pads the list up to 20 entries. For example, Nds leaves iCounter at 2, so
                    ' blanks 2 to 20 are added, and Active Directory with 3 domains adds blanks 5
                    ' to 20.
                    If iCounter <= 20 Then
                        For iIndex = iCounter To 20
                            objAuthenticationServerInfo = New DataObjectV322.Device.UserAuth.Parameter.CAuthenticationServerInfo
                            ' Each blank entry carries only its 1-based position as text, so the
                            ' Index values continue on from the real entries.
                            objAuthenticationServerInfo.Index = iIndex.ToString
                            .AuthenticationServerInfoList.Add(objAuthenticationServerInfo)
                        Next
                    End If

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
                .OverWritePassword = source.PublicUserSetting.OverWritePassword
                .Password = source.PublicUserSetting.Password

                .TargetTrackType = source.PublicUserSetting.TargetTrackType
                .TrackID = source.PublicUserSetting.TrackID
                .TrackName = source.PublicUserSetting.TrackName

                With .FunctionLimit
                    .IsEnablePrint = DataConvertV401.UnityToUnity.V30toV322.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrint)
                    .IsEnableScan = DataConvertV401.UnityToUnity.V30toV322.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableScan)
                    .IsEnablePrintSend = DataConvertV401.UnityToUnity.V30toV322.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrintSend)
                    .IsEnableCopy = DataConvertV401.UnityToUnity.V30toV322.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableCopy)
                    .IsEnableFaxSend = DataConvertV401.UnityToUnity.V30toV322.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableFaxSend)

                    '### 20130610 ADD START ###
                    .IsEnableBox = DataConvertV401.UnityToUnity.V30toV322.Common.CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableBox)
                    '### 20130610 ADD E N D ###
                End With

                ' Limit values are copied unchanged, while their on/off switches go through
                ' ChengeBoolean.
                With .TotalPrint
                    .Limit = source.PublicUserSetting.TotalPrint.Limit
                    .IsLimitOn = DataConvertV401.UnityToUnity.V30toV322.Common.CCommon.ChengeBoolean(source.PublicUserSetting.TotalPrint.LimitOn)
                End With

                With .BwPrint
                    .IsLimitOn = DataConvertV401.UnityToUnity.V30toV322.Common.CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.LimitOn)
                    .IsPrint = DataConvertV401.UnityToUnity.V30toV322.Common.CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.Print)
                    .Limit = source.PublicUserSetting.BwPrint.Limit
                End With

                With .ColorPrint
                    .IsLimitOn = DataConvertV401.UnityToUnity.V30toV322.Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.LimitOn)
                    .IsPrint = DataConvertV401.UnityToUnity.V30toV322.Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.Print)
                    .Limit = source.PublicUserSetting.ColorPrint.Limit
                End With

                With .ColorSend
                    .IsSend = DataConvertV401.UnityToUnity.V30toV322.Common.CCommon.ChengeBoolean(source.PublicUserSetting.ColorSend.Send)
                End With

            End With
            '### 20130610 ADD E N D ###

        End With
        ' cur and dest refer to the same object, so the caller sees the result both through the
        ' ByRef argument and through the return value.
        cur = dest

        Return cur

    End Function

    ''' <summary>
    ''' prev->cur変換
    ''' </summary>
    ''' <param name="source">変換ソース</param>
    ''' <param name="dest">変換デスチネーション</param>
    ''' <remarks></remarks>
    Public Shared Function ConvertList(source As DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo, ByRef dest As DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) _
        As DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

        Dim cur As DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

        ' A Nothing dest is replaced by a new object that the caller sees through ByRef.
        ' ConvertItem always passes Nothing, so each domain list item is a new instance.
        If dest Is Nothing Then
            dest = New DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
        End If

        With dest

            ' Fields are copied as text with no conversion. Entry stays text here, whereas the
            ' server-entry overload turns it into a Boolean.
            .Index = source.Index
            .Entry = source.Entry
            .ActiveDirectoryDomain = source.ActiveDirectoryDomain

        End With
        cur = dest

        Return cur

    End Function

    ''' <summary>
    ''' prev->cur変換
    ''' </summary>
    ''' <param name="source">変換ソース</param>
    ''' <remarks></remarks>
    Public Shared Function ConvertList(source As DataObjectV30.Device.UserAuth.Parameter.CServerSetting) _
        As DataObjectV322.Device.UserAuth.Parameter.CAuthenticationServerInfo

        ' Always returns a new entry. For a ServerType outside the three cases, the entry comes
        ' back with no fields set, although ConvertItem calls this only inside matching cases.
        Dim dest As New DataObjectV322.Device.UserAuth.Parameter.CAuthenticationServerInfo

        With dest

            Select Case source.ServerType

                '認証サーバー：Active Directory
                Case "ActiveDirectory"
                    ' Index "1" places this entry first in the server list, ahead of the domain
                    ' entries and the padding.
                    .Index = "1"
                    .IsEntryInfo = True
                    .ServerName = source.ActiveDirectoryDomain
                    .ServerType = "ActiveDirectory"
                    .ActiveDirectoryInfo.ActiveDirectoryDomain = source.ActiveDirectoryDomain
                    ' SetEditFlag rewrites ModAddDel to Mod on the new entry's flag and leaves any
                    ' other starting value as it is.
                    SetEditFlag(.EditFlag)

                '認証サーバー：Nds
                Case "Nds"
                    .Index = "1"
                    .IsEntryInfo = True
                    .ServerType = "Nds"
                    .ServerName = source.NdsTree
                    .NdsInfo.NdsTree = source.NdsTree
                    .NdsInfo.NdsContext = source.NdsContext
                    SetEditFlag(.EditFlag)

                '認証サーバー：Ntlm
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
    ''' prev->cur変換
    ''' </summary>
    ''' <param name="source">変換ソース</param>
    ''' <remarks></remarks>
    Public Shared Function ConvertList(source As DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) _
        As DataObjectV322.Device.UserAuth.Parameter.CAuthenticationServerInfo

        ' Builds a server entry for one Active Directory domain, and ConvertItem places these
        ' after the server-setting entry.
        Dim dest As New DataObjectV322.Device.UserAuth.Parameter.CAuthenticationServerInfo

        With dest

            ' Index comes from the source domain entry, not from the list position that iCounter
            ' tracks.
            .Index = source.Index
            ' ChengeBoolean maps empty Entry text to False.
            .IsEntryInfo = DataConvertV401.UnityToUnity.V30toV322.Common.CCommon.ChengeBoolean(source.Entry)
            ' Every entry from this overload is typed ActiveDirectory, and the domain text serves
            ' as both ServerName and the Active Directory domain.
            .ServerType = "ActiveDirectory"
            .ServerName = source.ActiveDirectoryDomain
            .ActiveDirectoryInfo.ActiveDirectoryDomain = source.ActiveDirectoryDomain
            SetEditFlag(.EditFlag)

        End With

        Return dest

    End Function

    ''' <summary>
    ''' Editflagを各コピー時にセットする
    ''' </summary>
    ''' <param name="enmEditFlag">変換デスチネーション</param>
    ''' <remarks></remarks>
    Private Shared Sub SetEditFlag(ByRef enmEditFlag As v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag)

        ' enmEditFlag is ByRef, so the caller's EditFlag field is changed in place. Only ModAddDel
        ' is rewritten, to Mod, and every other value passes through the empty Case Else
        ' unchanged.
        Select Case enmEditFlag
            Case v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.ModAddDel
                enmEditFlag = v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Mod
            Case Else
        End Select

    End Sub
End Class

End Namespace
