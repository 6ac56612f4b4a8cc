' Converts the V322 user-authentication settings into the V401 model. ConvertItem copies the
' common, authentication, tracking and public-user sections field by field, turning V322 string
' flags into Booleans through CCommon. It also builds the V401 authentication server list, which
' always ends with exactly 20 entries. The ConvertList overloads supply the pieces: one copies an
' Active Directory domain entry as-is, and the other two build server-list entries from the server
' setting or from a domain entry. Whenever those two fill an entry, they hand its edit flag to
' SetEditFlag, which turns Null into Update.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV401.Common

Namespace V322toV401.UserAuth

    Public Class CAuthSetting

        ''' <summary>
        ''' CAuthSettingコンバーター
        ''' </summary>
        ''' <param name="source">変換前オブジェクト</param>
        ''' <param name="dest">変換後オブジェクト</param>
        ''' <returns>変換後オブジェクト</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DataObjectV322.Device.UserAuth.CAuthSetting, ByRef dest As DataObjectV401.Device.UserAuth.CAuthSetting) _
                                                                As DataObjectV401.Device.UserAuth.CAuthSetting

            ' A single counter is reused by the three loops below; each For resets it, so no value
            ' carries from one loop to the next.
            Dim i As Integer = 0

            '##################################################
            ' データ作成
            ' 変換後オブジェクトがなければ、作成する
            '##################################################
            If dest Is Nothing Then
                ' dest is ByRef, so a destination created here also reaches the caller's variable.
                ' The caller in this document passes the literal Nothing and uses the return value
                ' instead.
                dest = New DataObjectV401.Device.UserAuth.CAuthSetting()
            End If

            '################ 変換処理 ######################
            With source
                With dest
                    ' Everything below reads straight from source without Nothing checks, so
                    ' source and each nested section it reads (CommonMode, AuthMode,
                    ' ServerSetting, TrackMode, PublicUserSetting and their limit parts) must be
                    ' present. The nested sections of dest are filled in place, so they must
                    ' already exist.
                    .EditFlag = CCommon.GetEditFlag(source.EditFlag)

                    ' Common
                    With .CommonMode
                        .LimitAction = source.CommonMode.LimitAction
                        ' The V322 flags are strings; ChengeBoolean maps Nothing or empty text to
                        ' False and throws on text that CBool cannot read.
                        .IsNoAuthPrintOn = CCommon.ChengeBoolean(source.CommonMode.NoAuthPrintOn)
                        .IsNoAuthPullScanOn = CCommon.ChengeBoolean(source.CommonMode.NoAuthPullScanOn)
                    End With

                    ' AuthMode
                    Dim strAuthType As String
                    With .AuthMode
                        ' The auth type is kept in a local and tested after the domain list is
                        ' copied, to decide how the server list is seeded.
                        strAuthType = source.AuthMode.AuthType
                        .AuthType = source.AuthMode.AuthType

                        .IsListOn = CCommon.ChengeBoolean(source.AuthMode.ListOn)
                        .AssignedAuthUser = source.AuthMode.AssignedAuthUser
                        .IsPublicUser = CCommon.ChengeBoolean(source.AuthMode.PublicUser)
                        'boxadmin
                        .IsBoxAdmin = CCommon.ChengeBoolean(source.AuthMode.BoxAdmin)
                        ' ServerSetting
                        With .ServerSetting
                            ' FunctionLimit
                            With .FunctionLimit
                                .IsEnablePrint = CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrint)
                                .IsEnableScan = CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableScan)
                                .IsEnableFaxSend = CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableFaxSend)
                                .IsEnableCopy = CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableCopy)
                                .IsEnablePrintSend = CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnablePrintSend)
                                .IsEnableBox = CCommon.ChengeBoolean(source.AuthMode.ServerSetting.FunctionLimit.EnableBox)
                                ' These two flags are copied without ChengeBoolean, unlike the six
                                ' above, so their V322 values already have a type the V401
                                ' properties accept.
                                .IsEnableScanToUsb = source.AuthMode.ServerSetting.FunctionLimit.IsEnableScanToUsb
                                .IsEnableAddressManualInput = source.AuthMode.ServerSetting.FunctionLimit.IsEnableAddressManualInput
                            End With
                            .ServerType = source.AuthMode.ServerSetting.ServerType
                            .ActiveDirectoryDomain = source.AuthMode.ServerSetting.ActiveDirectoryDomain
                            .NtlmDomain = source.AuthMode.ServerSetting.NtlmDomain
                            .NdsTree = source.AuthMode.ServerSetting.NdsTree
                            .NdsContext = source.AuthMode.ServerSetting.NdsContext
                            .AuthenticationWithPassword = source.AuthMode.ServerSetting.AuthenticationWithPassword
                            .DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain
                            ' A fresh list replaces whatever dest held. Every V322 domain entry is
                            ' copied into it in order through the ConvertList overload that takes
                            ' a destination, and passing Nothing makes that overload create a new
                            ' entry each time.
                            .ActiveDirectoryDomainInfoList = New DataObjectV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList()
                            For i = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                                .ActiveDirectoryDomainInfoList.Add(CAuthSetting.ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Item(i), Nothing))
                            Next i


                            'server=32でserverinfoとdefaultserverをセットする。
                            Dim intJISCount As Integer = 1
                            'V40からAuthenticationServerInfoListを追加
                            .AuthenticationServerInfoList = New DataObjectV401.Device.UserAuth.Parameter.CAuthenticationServerInfoList()

                            ' Slot 1 of the server list comes from the server setting only when
                            ' the auth type is exactly "Server" and the server type is one of the
                            ' three cases, after which intJISCount points at the next free slot.
                            ' In every other case it stays 1, and the list is filled with blank
                            ' entries only.
                            If strAuthType = "Server" Then

                                Select Case source.AuthMode.ServerSetting.ServerType
                                    Case "ActiveDirectory"
                                        ' For Active Directory the default server is the
                                        ' configured default domain, while Nds and Ntlm use "1",
                                        ' the Index that ConvertList gives their single entry.
                                        .DefaultServer = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain
                                        .AuthenticationServerInfoList.Add(CAuthSetting.ConvertList(source.AuthMode.ServerSetting))
                                        intJISCount = 2
                                        For i = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                                            ' Only the first 19 domain entries are added (i from 0
                                            ' to 18), so together with slot 1 the list never
                                            ' passes 20. Later entries are skipped, though the
                                            ' loop still walks them all. These entries keep the
                                            ' Index taken from the V322 domain entry rather than
                                            ' the slot count.
                                            If i < 19 Then
                                                .AuthenticationServerInfoList.Add(CAuthSetting.ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Item(i)))
                                                intJISCount = intJISCount + 1
                                            End If
                                        Next
                                    Case "Nds"
                                        .DefaultServer = "1"
                                        .AuthenticationServerInfoList.Add(CAuthSetting.ConvertList(source.AuthMode.ServerSetting))
                                        intJISCount = 2
                                    Case "Ntlm"
                                        .DefaultServer = "1"
                                        .AuthenticationServerInfoList.Add(CAuthSetting.ConvertList(source.AuthMode.ServerSetting))
                                        intJISCount = 2
                                End Select
                            End If

                            ' Pads the list up to 20 entries with blank ones whose Index is the
                            ' slot number. Example: Active Directory with 3 domain entries gives
                            ' intJISCount 5, so slots 5 to 20 add 16 blanks, for 20 in total. With
                            ' 19 or more domain entries intJISCount is 21 and nothing is added.
                            If intJISCount <= 20 Then
                                Dim objServerInfo As DataObjectV401.Device.UserAuth.Parameter.CAuthenticationServerInfo
                                For i = intJISCount To 20
                                    objServerInfo = New DataObjectV401.Device.UserAuth.Parameter.CAuthenticationServerInfo()
                                    objServerInfo.Index = i.ToString()
                                    .AuthenticationServerInfoList.Add(objServerInfo)
                                Next
                            End If


                        End With
                    End With

                    ' TrackMode
                    With .TrackMode
                        ' Only the track type is carried over for TrackMode.
                        .TrackType = source.TrackMode.TrackType
                    End With

                    ' PublicUserSetting
                    With .PublicUserSetting
                        ' Public user identity and tracking fields, including Password, are copied
                        ' as-is; only the permission and limit flags below go through
                        ' ChengeBoolean.
                        .AuthNo = source.PublicUserSetting.AuthNo
                        .UserType = source.PublicUserSetting.UserType
                        .Address = source.PublicUserSetting.Address
                        .UserName = source.PublicUserSetting.UserName
                        .OverWritePassword = source.PublicUserSetting.OverWritePassword
                        .Password = source.PublicUserSetting.Password
                        .TargetTrackType = source.PublicUserSetting.TargetTrackType
                        .TrackID = source.PublicUserSetting.TrackID
                        .TrackName = source.PublicUserSetting.TrackName
                        ' FunctionLimit
                        With .FunctionLimit
                            .IsEnablePrint = CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrint)
                            .IsEnableScan = CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableScan)
                            .IsEnablePrintSend = CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnablePrintSend)
                            .IsEnableCopy = CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableCopy)
                            .IsEnableFaxSend = CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableFaxSend)
                            .IsEnableBox = CCommon.ChengeBoolean(source.PublicUserSetting.FunctionLimit.EnableBox)
                            ' As in the server FunctionLimit, these two flags are copied without
                            ' string conversion.
                            .IsEnableAddressManualInput = source.PublicUserSetting.FunctionLimit.IsEnableAddressManualInput
                            .IsEnableScanToUsb = source.PublicUserSetting.FunctionLimit.IsEnableScanToUsb
                        End With
                        ' TotalPrint
                        With .TotalPrint
                            .Limit = source.PublicUserSetting.TotalPrint.Limit
                            .IsLimitOn = CCommon.ChengeBoolean(source.PublicUserSetting.TotalPrint.LimitOn)
                        End With
                        ' BwPrint
                        With .BwPrint
                            .IsLimitOn = CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.LimitOn)
                            .IsPrint = CCommon.ChengeBoolean(source.PublicUserSetting.BwPrint.Print)
                            ' Limit values are copied unchanged and only the on/off flags are
                            ' converted, so a limit is kept even when its LimitOn flag reads
                            ' False.
                            .Limit = source.PublicUserSetting.BwPrint.Limit
                        End With
                        ' ColorPrint
                        With .ColorPrint
                            .IsLimitOn = CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.LimitOn)
                            .IsPrint = CCommon.ChengeBoolean(source.PublicUserSetting.ColorPrint.Print)
                            .Limit = source.PublicUserSetting.ColorPrint.Limit
                        End With
                        ' ColorSend
                        With .ColorSend
                            .IsSend = CCommon.ChengeBoolean(source.PublicUserSetting.ColorSend.Send)
                        End With

                    End With
                End With
            End With

            ' Returns the same object that dest now refers to.
            Return dest

        End Function 'ConvertItem

        ''' <summary>
        ''' Copies one Active Directory domain entry into the V401 domain-list type, with Index,
        ''' Entry and domain unchanged. Entry stays a string here, unlike the server-list overload
        ''' below, which turns it into a Boolean.
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo, ByRef dest As DataObjectV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DataObjectV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            '##################################################
            ' データ作成
            ' 変換後オブジェクトがなければ、作成する
            '##################################################
            If dest Is Nothing Then
                dest = New DataObjectV401.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo()
            End If

            '################ 変換処理 ######################
            With source
                With dest
                    .Index = source.Index
                    .Entry = source.Entry
                    .ActiveDirectoryDomain = source.ActiveDirectoryDomain
                End With
            End With
            Return dest
        End Function
        ''' <summary>
        ''' Builds the slot-1 server-list entry from the V322 server setting. It takes ServerName
        ''' from the domain, the NDS tree or the NTLM domain according to ServerType, and marks the
        ''' entry as present. For any other ServerType the returned entry keeps only its constructor
        ''' values, but ConvertItem calls this only for the three matched types.
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As DataObjectV322.Device.UserAuth.Parameter.CServerSetting) As DataObjectV401.Device.UserAuth.Parameter.CAuthenticationServerInfo
            Dim dest As New DataObjectV401.Device.UserAuth.Parameter.CAuthenticationServerInfo()
            With source
                With dest
                    Select Case source.ServerType
                        Case "ActiveDirectory"
                            .Index = "1"
                            .IsEntryInfo = True
                            .ServerName = source.ActiveDirectoryDomain
                            .ServerType = "ActiveDirectory"
                            .ActiveDirectoryInfo.ActiveDirectoryDomain = source.ActiveDirectoryDomain
                            ' EditFlag is a property passed ByRef, so Visual Basic copies it in,
                            ' lets SetEditFlag change it and writes the result back to the entry.
                            Call DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV401.UserAuth.CAuthSetting.SetEditFlag(.EditFlag)
                        Case "Nds"
                            .Index = "1"
                            .IsEntryInfo = True
                            .ServerType = "Nds"
                            .ServerName = source.NdsTree
                            .NdsInfo.NdsTree = source.NdsTree
                            .NdsInfo.NdsContext = source.NdsContext
                            Call DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV401.UserAuth.CAuthSetting.SetEditFlag(.EditFlag)
                        Case "Ntlm"
                            .Index = "1"
                            .IsEntryInfo = True
                            .ServerType = "Ntlm"
                            .ServerName = source.NtlmDomain
                            .NtlmInfo.NtlmDomain = source.NtlmDomain
                            Call DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV401.UserAuth.CAuthSetting.SetEditFlag(.EditFlag)
                    End Select

                End With
            End With
            Return dest
        End Function

        ''' <summary>
        ''' Builds a server-list entry for one Active Directory domain. The Entry text becomes
        ''' IsEntryInfo through ChengeBoolean, so Nothing or empty means False, and the V322 Index
        ''' is kept as the slot index.
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As DataObjectV322.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As DataObjectV401.Device.UserAuth.Parameter.CAuthenticationServerInfo
            Dim dct As New DataObjectV401.Device.UserAuth.Parameter.CAuthenticationServerInfo()

            With source
                With dct
                    .Index = source.Index
                    .IsEntryInfo = CCommon.ChengeBoolean(source.Entry)
                    .ServerType = "ActiveDirectory"
                    .ServerName = source.ActiveDirectoryDomain
                    .ActiveDirectoryInfo.ActiveDirectoryDomain = source.ActiveDirectoryDomain
                    Call DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV401.UserAuth.CAuthSetting.SetEditFlag(.EditFlag)

                End With
            End With
            Return dct
        End Function

        ''' <summary>
        ''' Only Null is changed, to Update; every other edit flag is left as it is, so a flag that
        ''' is already Update or None is unaffected.
        ''' </summary>
        Private Shared Sub SetEditFlag(ByRef enmEditFlag As DataObjectV401.Device.Common.CEnumDefine.EEditFlag)
            ' V401からNullは存在しない為、Updateに変更する
            Select Case enmEditFlag
                Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Null
                    enmEditFlag = DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Update
            End Select
        End Sub 'SetEditFlag
    End Class

End Namespace
