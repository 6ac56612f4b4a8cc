' Converts one 3.1 user-authentication setting into its 4.0 form. ConvertItem walks the source
' section by section: common mode, auth mode with its server settings, track mode and public user.
' It copies text fields directly and turns the 3.1 text flags into Booleans through ChengeBoolean.
' For the auth mode it also builds an authentication server list that always ends with 20 entries.
' When the auth type is Server, the first entries come from the main server setting and, for
' Active Directory, from up to 19 domain entries, all produced by the ConvertList overloads. Blank
' numbered entries fill the remaining slots. SetEditFlag adjusts the edit flag of each entry those
' overloads create.
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V31toV40.Common
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V31toV40.Common.CCommon
Imports DRADEVIO.bt.psa.v4.DataObjectV40
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common

Namespace V31toV40.UserAuth

    ''' <summary>Device 1.4.28 ユーザー認証設定 AuthSetting 共通クラス</summary>
    ''' <remarks></remarks>
    Public Class CAuthSetting

        ''' <summary>1件変換</summary>
        ''' <param name="source">v3 CAuthSetting</param>
        ''' <param name="dest">v4 CAuthSetting</param>
        ''' <returns>v4 CAuthSetting</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As bt.psa.v3.DataObjectV31.Device.UserAuth.CAuthSetting, _
         ByRef dest As DataObjectV40.Device.UserAuth.CAuthSetting) _
         As DataObjectV40.Device.UserAuth.CAuthSetting

            ' Loop counter reused by the full copy of the domain list, the capped copy into the
            ' server list and the padding loop.
            Dim intdex As Integer = 0

            ' A destination passed as Nothing is created here, and the ByRef parameter hands that
            ' new object back to the caller. A given destination is filled in place.
            If dest Is Nothing Then dest = New DataObjectV40.Device.UserAuth.CAuthSetting()
            With dest
                '----------------------------------------------------------------------------------
                '編集フラグ（UserAuth 共通）
                '----------------------------------------------------------------------------------
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)

                '----------------------------------------------------------------------------------
                'CommonMode
                '----------------------------------------------------------------------------------
                With .CommonMode
                    ' LimitAction is copied as text. The flag strings after it go through
                    ' ChengeBoolean, so a blank flag becomes False and text CBool cannot read
                    ' throws.
                    .LimitAction = source.CommonMode.LimitAction

                    .IsNoAuthPrintOn = ChengeBoolean(source.CommonMode.NoAuthPrintOn)
                    .IsNoAuthPullScanOn = ChengeBoolean(source.CommonMode.NoAuthPullScanOn)

                End With

                '----------------------------------------------------------------------------------
                'AuthMode
                '----------------------------------------------------------------------------------
                Dim strAuthType As String

                With .AuthMode
                    ' The auth type is kept in a local so that the server-list logic after the
                    ' ServerSetting block can test it against "Server".
                    strAuthType = source.AuthMode.AuthType

                    .AuthType = source.AuthMode.AuthType
                    .IsListOn = ChengeBoolean(source.AuthMode.ListOn)
                    .AssignedAuthUser = source.AuthMode.AssignedAuthUser
                    .IsPublicUser = ChengeBoolean(source.AuthMode.PublicUser)
                    .IsBoxAdmin = ChengeBoolean(source.AuthMode.BoxAdmin)

                    'サーバー設定
                    With .ServerSetting
                        ' Each 3.1 function-limit string becomes the matching 4.0 Boolean, so an
                        ' empty value means the function is disabled.
                        With .FunctionLimit
                            .IsEnablePrint = ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrint)
                            .IsEnableScan = ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableScan)
                            .IsEnableFaxSend = ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableFaxSend)
                            .IsEnableCopy = ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableCopy)
                            .IsEnablePrintSend = ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrintSend)
                            .IsEnableBox = ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableBox)
                        End With

                        ' Server type, domain, tree and context values are carried over verbatim
                        ' into the flat fields. The indexed server list built further down is
                        ' filled separately.
                        .ServerType = source.AuthMode.ServerSetting.ServerType
                        .ActiveDirectoryDomain = source.AuthMode.ServerSetting.ActiveDirectoryDomain
                        .NtlmDomain = source.AuthMode.ServerSetting.NtlmDomain
                        .NdsTree = source.AuthMode.ServerSetting.NdsTree
                        .NdsContext = source.AuthMode.ServerSetting.NdsContext
                        .AuthenticationWithPassword = source.AuthMode.ServerSetting.AuthenticationWithPassword
                        .DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain

                        'cls Active Directory Domain Infolist
                        .ActiveDirectoryDomainInfoList = New DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList
                        ' Every 3.1 domain entry is copied, with no cap on count, into a new list
                        ' that replaces whatever the destination held. An empty source list leaves
                        ' it empty.
                        For intdex = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                            ' Passing Nothing as the destination makes ConvertList create a
                            ' separate 4.0 object for each source item.
                            .ActiveDirectoryDomainInfoList.Add(UserAuth.CAuthSetting.ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(intdex), Nothing))

                        Next

                    End With


                    'Idx=1.AuthenticationServerInfoList
                    Dim strServerType As String
                    ' intCnt is the index the first padding entry will take. It starts at 1 so
                    ' that, when no server entry is copied, indexes 1 through 20 are all padding.
                    Dim intCnt As Integer = 1

                    'AuthType=Serverのとき
                    .ServerSetting.AuthenticationServerInfoList = New DataObjectV40.Device.UserAuth.Parameter.CAuthenticationServerInfoList
                    ' Only the Server auth type fills entries from the source. Any other auth
                    ' type, or a server type other than the three names tested below, leaves the
                    ' whole list to the padding loop.
                    If strAuthType = "Server" Then
                        strServerType = source.AuthMode.ServerSetting.ServerType
                        If strServerType = "ActiveDirectory" Then
                            '20Entry
                            'Active Directory Domain Infolist

                            .ServerSetting.DefaultServer = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain
                            ' Entry 1 is the main Active Directory domain, built from the flat
                            ' server setting with Index "1". DefaultServer is set from the default
                            ' domain value above.
                            .ServerSetting.AuthenticationServerInfoList.Add(UserAuth.CAuthSetting.ConvertList(source.AuthMode.ServerSetting))

                            ' Index 1 is now used, so padding would start at 2. Each domain copied
                            ' below raises the count by one.
                            intCnt = 2
                            For intdex = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1

                                ' Only 19 domains fit beside entry 1 in the 20 slots. For example,
                                ' with 25 domains intdex 0 to 18 are added, intCnt ends at 21 and
                                ' domains 19 to 24 are left out of this list.
                                If intdex < 19 Then
                                    ' These entries keep the Index text from the 3.1 data rather
                                    ' than taking a number from intCnt.
                                    .ServerSetting.AuthenticationServerInfoList.Add(UserAuth.CAuthSetting.ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(intdex)))
                                    intCnt = intCnt + 1
                                End If

                            Next

                        ElseIf strServerType = "Nds" Then

                            ' DefaultServer is set to "1", the Index that ConvertList gives the
                            ' single Nds entry built next.
                            .ServerSetting.DefaultServer = "1" 'initial value
                            .ServerSetting.AuthenticationServerInfoList.Add(UserAuth.CAuthSetting.ConvertList(source.AuthMode.ServerSetting))
                            intCnt = 2
                        ElseIf strServerType = "Ntlm" Then
                            ' Ntlm follows the same single-server pattern as Nds: one entry with
                            ' Index "1", which is also the default.
                            .ServerSetting.DefaultServer = "1" 'initial value
                            .ServerSetting.AuthenticationServerInfoList.Add(UserAuth.CAuthSetting.ConvertList(source.AuthMode.ServerSetting))
                            intCnt = 2
                        End If
                    End If

                    'entry = falseでEntry
                    Dim objAuthenticationServerInfo As DataObjectV40.Device.UserAuth.Parameter.CAuthenticationServerInfo
                    ' Pads the list up to 20 entries. With 3 domains copied, the list holds 4
                    ' entries and intCnt is 5, so indexes 5 to 20 add 16 more. When intCnt has
                    ' reached 21, nothing is added.
                    If intCnt <= 20 Then
                        'for entry
                        For intdex = intCnt To 20

                            ' Padding entries are new objects with only Index set from the loop
                            ' counter. They do not pass through SetEditFlag and keep whatever
                            ' their constructor assigns.
                            objAuthenticationServerInfo = New DataObjectV40.Device.UserAuth.Parameter.CAuthenticationServerInfo
                            objAuthenticationServerInfo.Index = intdex.ToString
                            .ServerSetting.AuthenticationServerInfoList.Add(objAuthenticationServerInfo)
                        Next

                    End If


                End With

                '----------------------------------------------------------------------------------
                'TrackMode
                '----------------------------------------------------------------------------------
                With .TrackMode
                    ' Track mode carries only its type across.
                    .TrackType = source.TrackMode.TrackType

                End With

                '----------------------------------------------------------------------------------
                'PublicUserSetting
                '----------------------------------------------------------------------------------

                With .PublicUserSetting
                    ' Public-user identity and tracking fields, including the password, are copied
                    ' as text without conversion.
                    .AuthNo = source.PublicUserSetting.AuthNo

                    .UserType = source.PublicUserSetting.UserType
                    .Address = source.PublicUserSetting.Address
                    .UserName = source.PublicUserSetting.UserName
                    .OverWritePassword = source.PublicUserSetting.OverWritePassword
                    .Password = source.PublicUserSetting.Password

                    .TargetTrackType = source.PublicUserSetting.TargetTrackType
                    .TrackID = source.PublicUserSetting.TrackID
                    .TrackName = source.PublicUserSetting.TrackName

                    ' The same blank-means-off rule applies to the public user's function limits.
                    With .FunctionLimit
                        .IsEnablePrint = ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrint)
                        .IsEnableScan = ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableScan)
                        .IsEnablePrintSend = ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrintSend)
                        .IsEnableCopy = ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableCopy)
                        .IsEnableFaxSend = ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableFaxSend)
                        .IsEnableBox = ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableBox)

                    End With

                    ' Limit values are copied as is, while each on/off switch goes through
                    ' ChengeBoolean, so a blank switch reads as off.
                    With .TotalPrint
                        .Limit = source.PublicUserSetting.TotalPrint.Limit
                        .IsLimitOn = ChengeBoolean(source.PublicUserSetting.TotalPrint.LimitOn)

                    End With

                    With .BwPrint
                        .IsLimitOn = ChengeBoolean(source.PublicUserSetting.BwPrint.LimitOn)
                        .IsPrint = ChengeBoolean(source.PublicUserSetting.BwPrint.Print)
                        .Limit = source.PublicUserSetting.BwPrint.Limit

                    End With

                    With .ColorPrint
                        .IsLimitOn = ChengeBoolean(source.PublicUserSetting.ColorPrint.LimitOn)
                        .IsPrint = ChengeBoolean(source.PublicUserSetting.ColorPrint.Print)
                        .Limit = source.PublicUserSetting.ColorPrint.Limit

                    End With

                    ' Color send has only its send switch to convert.
                    With .ColorSend
                        .IsSend = ChengeBoolean(source.PublicUserSetting.ColorSend.Send)
                    End With

                End With
            End With

            ' This is the same object the ByRef dest now refers to.
            Return dest

        End Function

        ''' <summary>1件変換</summary>
        ''' <param name="objV31ActiveDirectoryDomainInfo">v3 ActiveDirectoryDomainInfoList</param>
        ''' <returns>v4 ActiveDirectoryDomainInfoList</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList(ByVal objV31ActiveDirectoryDomainInfo As bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo, _
         ByRef objV40ActiveDirectoryDomainInfo As DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) _
        As DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

            ' Creates the destination only when Nothing was passed. Otherwise the given object is
            ' overwritten field by field.
            If objV40ActiveDirectoryDomainInfo Is Nothing Then _
            objV40ActiveDirectoryDomainInfo = New DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo()

            With objV40ActiveDirectoryDomainInfo
                ' Index, Entry and domain stay as text here. The overload that builds a
                ' CAuthenticationServerInfo is the one that turns Entry into a Boolean.
                .Index = objV31ActiveDirectoryDomainInfo.Index
                .Entry = objV31ActiveDirectoryDomainInfo.Entry
                .ActiveDirectoryDomain = objV31ActiveDirectoryDomainInfo.ActiveDirectoryDomain

            End With

            Return objV40ActiveDirectoryDomainInfo

        End Function

        ''' <summary>１件あたりの変換処理</summary>
        ''' <param name="objV30ServerSetting">ServerSetting</param>
        ''' <returns>AuthenticationServerInfo</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList(ByVal objV30ServerSetting As DataObjectV31.Device.UserAuth.Parameter.CServerSetting) _
        As DataObjectV40.Device.UserAuth.Parameter.CAuthenticationServerInfo

            ' Always a new object. A server type other than the three handled below returns it
            ' with only its constructor values.
            Dim objV40AuthenticationServerInfo As New DataObjectV40.Device.UserAuth.Parameter.CAuthenticationServerInfo

            With objV40AuthenticationServerInfo
                ' The main server always takes Index "1" and is marked as an entry, which is why
                ' ConvertItem starts padding or domain entries at 2.
                Select Case objV30ServerSetting.ServerType
                    Case "ActiveDirectory"
                        .Index = "1"
                        .IsEntryInfo = True
                        ' For Active Directory, the main domain name serves as the server name and
                        ' is stored again in the Active Directory block.
                        .ServerName = objV30ServerSetting.ActiveDirectoryDomain
                        .ServerType = "ActiveDirectory"

                        .ActiveDirectoryInfo.ActiveDirectoryDomain = objV30ServerSetting.ActiveDirectoryDomain

                        ' SetEditFlag inspects the flag the new object already carries, so the
                        ' result depends on what its constructor set.
                        SetEditFlag(.EditFlag)

                    Case "Nds"
                        .Index = "1"
                        .IsEntryInfo = True
                        .ServerType = "Nds"
                        ' For Nds, the tree name serves as the server name, and the context goes
                        ' only into the Nds block.
                        .ServerName = objV30ServerSetting.NdsTree

                        .NdsInfo.NdsTree = objV30ServerSetting.NdsTree
                        .NdsInfo.NdsContext = objV30ServerSetting.NdsContext

                        SetEditFlag(.EditFlag)

                    Case "Ntlm"
                        .Index = "1"
                        .IsEntryInfo = True
                        .ServerType = "Ntlm"
                        ' For Ntlm, the domain name serves as the server name and is stored again
                        ' in the Ntlm block.
                        .ServerName = objV30ServerSetting.NtlmDomain

                        .NtlmInfo.NtlmDomain = objV30ServerSetting.NtlmDomain

                        SetEditFlag(.EditFlag)

                End Select
            End With

            Return objV40AuthenticationServerInfo

        End Function

        ''' <summary>１件あたりの変換処理</summary>
        ''' <param name="objV30ActiveDirectoryDomainInfo">ServerSetting</param>
        ''' <returns>AuthenticationServerInfo</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList(ByVal objV30ActiveDirectoryDomainInfo As DataObjectV31.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) _
        As DataObjectV40.Device.UserAuth.Parameter.CAuthenticationServerInfo

            Dim objV40AuthenticationServerInfo As New DataObjectV40.Device.UserAuth.Parameter.CAuthenticationServerInfo

            With objV40AuthenticationServerInfo
                ' Index is the 3.1 text as given, so list position in ConvertItem does not have to
                ' match it.
                .Index = objV30ActiveDirectoryDomainInfo.Index
                ' ChengeBoolean maps empty Entry text to False.
                .IsEntryInfo = ChengeBoolean(objV30ActiveDirectoryDomainInfo.Entry)
                ' Server type is fixed because this overload only receives Active Directory domain
                ' entries.
                .ServerType = "ActiveDirectory"
                .ServerName = objV30ActiveDirectoryDomainInfo.ActiveDirectoryDomain

                .ActiveDirectoryInfo.ActiveDirectoryDomain = objV30ActiveDirectoryDomainInfo.ActiveDirectoryDomain

                SetEditFlag(.EditFlag)

            End With

            Return objV40AuthenticationServerInfo

        End Function

        ''' <summary>edit flag 変換処理</summary>
        ''' <param name="enmEditFlag"></param>
        ''' <remarks></remarks>
        Private Shared Sub SetEditFlag(ByRef enmEditFlag As DataObjectV40.Device.Common.CEnumDefine.EEditFlag)

            ' Only AddDeleteSkip is rewritten, to Edit, and every other value is left as it is.
            ' Because the parameter is ByRef, passing a property such as .EditFlag makes VB copy
            ' the changed value back into that property after the call.
            Select Case enmEditFlag

                Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.AddDeleteSkip
                    enmEditFlag = DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Edit

                Case Else
            End Select

            Return

        End Sub

    End Class

End Namespace
