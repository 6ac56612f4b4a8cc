' Converts V31 user-authentication settings into the V32 model. ConvertItem copies the common,
' auth, track and public-user sections field by field, turning V31 string flags into Booleans
' through CCommon. It also builds the V32 authentication-server list: for the Server auth type it
' puts a primary entry first, and for ActiveDirectory up to 19 extra domains after it, then pads
' with blank entries up to Index 20. The ConvertList overloads build the individual entries, and
' each server entry's EditFlag passes through SetEditFlag.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V31toV32.Common
Imports V31UserAuth = DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth
Imports V32UserAuth = DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth
Imports V31Parameter = DRADEVIO.bt.psa.v3.DataObjectV31.Device.UserAuth.Parameter
Imports V32Parameter = DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter
Imports DeviceCommon = DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine

Namespace V31toV32.UserAuth

    '-------------------------------------------------------------------------------
    ' <summary>
    '有効/無効設定クラス
    ' </summary>
    ' <remarks>
    ' </remarks>
    '-------------------------------------------------------------------------------
    Public Class CAuthSetting

        ''-------------------------------------------------------------------------------
        '' <summary>
        ''有効/無効設定　詳細データ格納クラス
        '' </summary>
        '' <remarks>
        '' </remarks>
        ''-------------------------------------------------------------------------------
        Public Shared Function ConvertItem(ByVal source As V31UserAuth.CAuthSetting, ByRef dest As V32UserAuth.CAuthSetting) As V32UserAuth.CAuthSetting

            ' dest is ByRef, so when the caller passes Nothing, their variable receives the object
            ' created here.
            If dest Is Nothing Then
                dest = New V32UserAuth.CAuthSetting
            End If

            ' Every nested section of dest and of source reached below must be non-Nothing. A
            ' missing section raises NullReferenceException partway through, leaving dest partly
            ' filled.
            With dest

                '     .EditFlag                  As EEditFlag
                .EditFlag = CCommon.GetEditFlag(source.EditFlag)

                With .CommonMode
                    '     .LimitAction               As String
                    .LimitAction = source.CommonMode.LimitAction
                    '     .IsNoAuthPrintOn           As Boolean
                    .IsNoAuthPrintOn = CCommon.ChengeBoolean(source.CommonMode.NoAuthPrintOn)
                    '     .IsNoAuthPullScanOn        As Boolean
                    .IsNoAuthPullScanOn = CCommon.ChengeBoolean(source.CommonMode.NoAuthPullScanOn)
                End With

                With .AuthMode
                    ' The auth type is kept in a local variable so the server-list branch further
                    ' down can test it from inside the ServerSetting With block.
                    Dim type As String = source.AuthMode.AuthType
                    '     .AuthType                  As String
                    .AuthType = source.AuthMode.AuthType
                    '     .IsListOn                  As Boolean
                    .IsListOn = CCommon.ChengeBoolean(source.AuthMode.ListOn)
                    '     .AssignedAuthUser          As String
                    .AssignedAuthUser = source.AuthMode.AssignedAuthUser
                    '     .IsPublicUser              As Boolean
                    .IsPublicUser = CCommon.ChengeBoolean(source.AuthMode.PublicUser)
                    '     .IsBoxAdmin                As Boolean
                    .IsBoxAdmin = CCommon.ChengeBoolean(source.AuthMode.BoxAdmin)

                    With .ServerSetting
                        With .FunctionLimit
                            .IsEnablePrint = CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrint)
                            .IsEnableScan = CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableScan)
                            .IsEnableFaxSend = CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableFaxSend)
                            .IsEnableCopy = CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableCopy)
                            .IsEnablePrintSend = CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrintSend)
                            .IsEnableBox = CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableBox)
                        End With

                        ' i is reused by the domain copy loop, the extra-domain loop and the
                        ' padding loop. Each For statement resets it, so no value carries over
                        ' from one loop to the next.
                        Dim i As Integer = 0
                        '新規追加(v1.4)
                        '     .ServerType                As String
                        .ServerType = source.AuthMode.ServerSetting.ServerType
                        '     .ActiveDirectoryDomain     As String
                        .ActiveDirectoryDomain = source.AuthMode.ServerSetting.ActiveDirectoryDomain
                        '     .NtlmDomain                As String
                        .NtlmDomain = source.AuthMode.ServerSetting.NtlmDomain
                        '     .NdsTree                   As String
                        .NdsTree = source.AuthMode.ServerSetting.NdsTree
                        '     .NdsContext                As String
                        .NdsContext = source.AuthMode.ServerSetting.NdsContext
                        '     .AuthenticationWithPassword As String
                        .AuthenticationWithPassword = source.AuthMode.ServerSetting.AuthenticationWithPassword
                        '     .DefaultActiveDirectoryDomain As String
                        .DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain
                        '     .ActiveDirectoryDomainInfoList As CActiveDirectoryDomainInfoList = Nothing
                        .ActiveDirectoryDomainInfoList = New V32Parameter.CActiveDirectoryDomainInfoList
                        ' Every V31 domain entry is copied here with no limit, unlike the server
                        ' list below. The source list must exist. Passing the literal Nothing as
                        ' the ByRef destination makes ConvertList create a new object for each
                        ' item.
                        For i = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                            .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(i), Nothing))
                        Next
                        '     .AuthenticationServerInfoList As CAuthenticationServerInfoList
                        Dim intInfoCnt As Integer = 1
                        ' intInfoCnt, set just above, counts entries added so far plus one. It
                        ' starts at 1, so when no server entry is added, padding creates Index 1
                        ' through 20.
                        Dim objServerInfo As V32Parameter.CAuthenticationServerInfo
                        .AuthenticationServerInfoList = New V32Parameter.CAuthenticationServerInfoList
                        ' Only the "Server" auth type gets real server entries. Any other type
                        ' leaves the list with only the 20 blank padding entries.
                        If type = "Server" Then
                            ' A ServerType matching none of the three cases adds no entry and
                            ' leaves intInfoCnt at 1.
                            Select Case source.AuthMode.ServerSetting.ServerType
                                ' DefaultServer takes the default domain name here. The Nds and
                                ' Ntlm cases use "1" instead, which is the Index given to the
                                ' primary entry.
                                Case "ActiveDirectory"
                                    'ドメインに入る
                                    .DefaultServer = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain
                                    ' The primary entry built from the server setting gets Index
                                    ' "1" and the ActiveDirectoryDomain value as its server name.
                                    .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                    'ドメインに入った数追加
                                    intInfoCnt = 2
                                    '追加ADドメイン
                                    For i = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                                        ' Only the first 19 extra domains (i from 0 to 18) are
                                        ' taken, so the list holds at most 20 real entries. For
                                        ' example, 25 source domains give 1 + 19 entries,
                                        ' intInfoCnt ends at 21, and no padding is added.
                                        If i < 19 Then
                                            ' Each extra entry keeps its V31 Index, while
                                            ' intInfoCnt only counts entries. So padding Index
                                            ' values start after the count, whatever those source
                                            ' indexes are.
                                            .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(i)))
                                            intInfoCnt = intInfoCnt + 1
                                        End If
                                    Next
                                Case "Nds"
                                    'Ndsに入る
                                    .DefaultServer = "1"
                                    .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                    'ドメインに入った数追加
                                    intInfoCnt = 2
                                ' Nds and Ntlm each add one primary entry built from the matching
                                ' server fields, leaving intInfoCnt at 2.
                                Case "Ntlm"
                                    'Ntlmに入る
                                    .DefaultServer = "1"
                                    .AuthenticationServerInfoList.Add(ConvertList(source.AuthMode.ServerSetting))
                                    'ドメインに入った数追加
                                    intInfoCnt = 2
                            End Select
                        End If
                        ' Padding runs only while intInfoCnt is at most 20 and adds Index values
                        ' intInfoCnt through 20 inclusive. For Nds there is one entry and
                        ' intInfoCnt is 2, so blanks 2 to 20 follow, 20 in all. ActiveDirectory
                        ' with 3 added domains gives 4 entries, intInfoCnt 5, and blanks 5 to 20,
                        ' again 20.
                        If intInfoCnt <= 20 Then
                            For i = intInfoCnt To 20
                                ' Each padding entry is a fresh default CAuthenticationServerInfo
                                ' with only Index set, and Index is stored as text ("2", "3" ...
                                ' "20").
                                objServerInfo = New V32Parameter.CAuthenticationServerInfo
                                objServerInfo.Index = i.ToString
                                .AuthenticationServerInfoList.Add(objServerInfo)
                            Next
                        End If
                    End With
                End With

                ' Only TrackType is carried over for the track mode.
                With .TrackMode
                    '-- 2011.11.14 Add Start
                    '     .TrackType                 As String
                    .TrackType = source.TrackMode.TrackType
                    '-- 2011.11.14 Add End
                End With

                ' The public user's strings and numbers, including the password fields, are copied
                ' unchanged. Only the On/Enable style flags go through ChengeBoolean.
                With .PublicUserSetting
                    '     .AuthNo                    As Integer
                    .AuthNo = source.PublicUserSetting.AuthNo
                    '     .UserType                  As String
                    .UserType = source.PublicUserSetting.UserType
                    '     .Address                   As String
                    .Address = source.PublicUserSetting.Address
                    '     .UserName                  As String
                    .UserName = source.PublicUserSetting.UserName
                    '     .OverWritePassword         As String
                    .OverWritePassword = source.PublicUserSetting.OverWritePassword
                    '     .Password                  As String
                    .Password = source.PublicUserSetting.Password
                    '     .TargetTrackType           As String
                    .TargetTrackType = source.PublicUserSetting.TargetTrackType
                    '     .TrackID                   As String
                    .TrackID = source.PublicUserSetting.TrackID
                    .TrackName = source.PublicUserSetting.TrackName

                    ' These six public-user function flags are converted the same way as the
                    ' server FunctionLimit flags above, but from the PublicUserSetting source.
                    With .FunctionLimit
                        .IsEnablePrint = CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrint)
                        .IsEnableScan = CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableScan)
                        .IsEnablePrintSend = CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrintSend)
                        .IsEnableCopy = CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableCopy)
                        .IsEnableFaxSend = CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableFaxSend)
                        .IsEnableBox = CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableBox)
                    End With
                    ' Limit counts are copied as they are, and only the LimitOn text becomes a
                    ' Boolean.
                    With .TotalPrint
                        '     .Limit                     As Integer
                        .Limit = source.PublicUserSetting.TotalPrint.Limit
                        '     .IsLimitOn                 As Boolean
                        .IsLimitOn = CCommon.ChengeBoolean(source.PublicUserSetting.TotalPrint.LimitOn)
                    End With
                    ' Black-and-white and color print each carry a limit switch, a print switch
                    ' and a numeric limit.
                    With .BwPrint
                        '     .IsLimitOn                 As Boolean
                        .IsLimitOn = CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.LimitOn)
                        '     .IsPrint                   As Boolean
                        .IsPrint = CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.Print)
                        '     .Limit                     As Integer
                        .Limit = source.PublicUserSetting.BwPrint.Limit
                    End With
                    With .ColorPrint
                        '     .IsLimitOn                 As Boolean
                        .IsLimitOn = CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.LimitOn)
                        '     .IsPrint                   As Boolean
                        .IsPrint = CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.Print)
                        '     .Limit                     As Integer
                        .Limit = source.PublicUserSetting.ColorPrint.Limit
                    End With
                    ' ColorSend carries a single flag.
                    With .ColorSend
                        '     .IsSend                    As Boolean
                        .IsSend = CCommon.ChengeBoolean(source.PublicUserSetting.ColorSend.Send)
                    End With
                End With
            End With

            ' Returns the same instance now held by the caller's dest variable.
            Return dest
        End Function

        ''' <summary>
        ''' Copies Index, Entry and the domain name into a V32 domain info. It creates the
        ''' destination when it is Nothing, the same way ConvertItem does.
        ''' </summary>
        Public Shared Function ConvertList(ByVal objV31ActiveDirectoryDomainInfo As V31Parameter.CActiveDirectoryDomainInfo, ByRef objV32ActiveDirectoryDomainInfo As V32Parameter.CActiveDirectoryDomainInfo) As V32Parameter.CActiveDirectoryDomainInfo

            If objV32ActiveDirectoryDomainInfo Is Nothing Then
                objV32ActiveDirectoryDomainInfo = New V32Parameter.CActiveDirectoryDomainInfo
            End If

            With objV32ActiveDirectoryDomainInfo
                .Index = objV31ActiveDirectoryDomainInfo.Index
                .Entry = objV31ActiveDirectoryDomainInfo.Entry
                .ActiveDirectoryDomain = objV31ActiveDirectoryDomainInfo.ActiveDirectoryDomain
            End With
            Return objV32ActiveDirectoryDomainInfo
        End Function

        ''' <summary>
        ''' Builds the primary server entry from the V31 server setting, always with Index "1" and
        ''' IsEntryInfo True. ServerName comes from the AD domain, the NDS tree or the NTLM domain,
        ''' depending on ServerType. For any other type it returns a new entry with nothing set,
        ''' though ConvertItem calls it only within the matching cases.
        ''' </summary>
        Public Shared Function ConvertList(ByVal objV30ServerSetting As V31Parameter.CServerSetting) As V32Parameter.CAuthenticationServerInfo
            Dim objV31Authen As New V32Parameter.CAuthenticationServerInfo
            With objV31Authen
                Select Case objV30ServerSetting.ServerType
                    Case "ActiveDirectory"
                        .Index = "1"
                        .IsEntryInfo = True

                        .ServerName = objV30ServerSetting.ActiveDirectoryDomain
                        .ServerType = "ActiveDirectory"

                        ' The ActiveDirectoryInfo, NdsInfo and NtlmInfo sub-objects must already
                        ' exist on a new entry, because they are written to without being created.
                        .ActiveDirectoryInfo.ActiveDirectoryDomain = objV30ServerSetting.ActiveDirectoryDomain
                        ' EditFlag is passed ByRef, so SetEditFlag's change is written back even
                        ' if EditFlag is a property, since VB copies the value back after the
                        ' call.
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
            Return objV31Authen
        End Function

        ''' <summary>
        ''' Builds one extra ActiveDirectory server entry from a V31 domain info. Unlike the primary
        ''' entry, it keeps the source's Index and takes IsEntryInfo from the Entry text.
        ''' </summary>
        Public Shared Function ConvertList(ByVal objV30ActiveDirectoryDomainInfo As V31Parameter.CActiveDirectoryDomainInfo) As V32Parameter.CAuthenticationServerInfo
            Dim objV31Authen As New V32Parameter.CAuthenticationServerInfo
            With objV31Authen
                .Index = objV30ActiveDirectoryDomainInfo.Index
                ' An empty or missing Entry becomes False through ChengeBoolean, so that entry is
                ' marked as not registered.
                .IsEntryInfo = CCommon.ChengeBoolean(objV30ActiveDirectoryDomainInfo.Entry)
                .ServerType = "ActiveDirectory"

                .ServerName = objV30ActiveDirectoryDomainInfo.ActiveDirectoryDomain
                .ActiveDirectoryInfo.ActiveDirectoryDomain = objV30ActiveDirectoryDomainInfo.ActiveDirectoryDomain
                SetEditFlag(.EditFlag)
            End With
            Return objV31Authen
        End Function

        ''' <summary>
        ''' Only All is changed, to Add. Every other value, including whatever a new entry starts
        ''' with, is left as it is.
        ''' </summary>
        Private Shared Sub SetEditFlag(ByRef enmEditFlag As DeviceCommon.EEditFlag)
            Select Case enmEditFlag
                Case DeviceCommon.EEditFlag.All
                    enmEditFlag = DeviceCommon.EEditFlag.Add
            End Select
        End Sub

    End Class

End Namespace
