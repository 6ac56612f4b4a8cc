' Copies a V40 user-authentication setting into its V31 counterpart. ConvertItem walks the nested
' groups in turn: common mode, then authentication mode with its server setting and function
' limits, then tracking mode, then the public-user setting with its limits. It assigns each scalar
' member and calls ConvertList once per Active Directory domain entry. The destination is passed
' ByRef, created when Nothing and returned. Its nested group objects are written into rather than
' replaced, except the domain-info list, which is rebuilt on every call.
Imports V40 = DRADEVIO.bt.psa.v4
Imports V31 = DRADEVIO.bt.psa.v3
Namespace V40toV31.UserAuth
    ''' <summary>
    ''' CAuthSetting 
    ''' </summary>
    ''' <remarks>V40→V31</remarks>
    Public Class CAuthSetting
        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' CAuthSettingコンバート処理
        ''' </summary>
        ''' <param name="source">コンバート元オブジェクト</param>
        ''' <param name="dest">コンバート先オブジェクト</param>
        ''' <returns>コンバート先オブジェクト</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As V40.DataObjectV40.Device.UserAuth.CAuthSetting, _
                ByRef dest As V31.DataObjectV31.Device.UserAuth.CAuthSetting) _
                        As V31.DataObjectV31.Device.UserAuth.CAuthSetting

            ' Reusing an existing dest means any V31 member not assigned below keeps its earlier
            ' value; a newly created one is also written back through the ByRef parameter. A
            ' Nothing source throws NullReferenceException at the first read.
            If (dest Is Nothing) Then dest = New V31.DataObjectV31.Device.UserAuth.CAuthSetting      'V31生成


            ' V40 -> V31
            With dest
                ' CommonMode
                .CommonMode.LimitAction = source.CommonMode.LimitAction
                ' The no-auth print and pull-scan switches are copied directly, with no
                ' cross-check against LimitAction.
                .CommonMode.IsNoAuthPrintOn = source.CommonMode.IsNoAuthPrintOn
                .CommonMode.IsNoAuthPullScanOn = source.CommonMode.IsNoAuthPullScanOn
                ' AuthMode
                .AuthMode.AuthType = source.AuthMode.AuthType
                .AuthMode.IsListOn = source.AuthMode.IsListOn
                .AuthMode.AssignedAuthUser = source.AuthMode.AssignedAuthUser
                .AuthMode.IsPublicUser = source.AuthMode.IsPublicUser
                .AuthMode.IsBoxAdmin = source.AuthMode.IsBoxAdmin
                ' ServerSetting
                With .AuthMode.ServerSetting
                    .ServerType = source.AuthMode.ServerSetting.ServerType
                    .ActiveDirectoryDomain = source.AuthMode.ServerSetting.ActiveDirectoryDomain
                    .NtlmDomain = source.AuthMode.ServerSetting.NtlmDomain
                    .NdsTree = source.AuthMode.ServerSetting.NdsTree
                    .NdsContext = source.AuthMode.ServerSetting.NdsContext
                    .AuthenticationWithPassword = source.AuthMode.ServerSetting.AuthenticationWithPassword
                    '---------------------------- 2008/03/01 追加  -----------------------------start
                    .DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain
                    '---------------------------- 2008/03/01 追加  -----------------------------end
                    '---------------------------- 2008/04/03 追加  -----------------------------start
                    .ActiveDirectoryDomainInfoList = New V31.DataObjectV31.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList
                    ' The list is replaced with a new empty one before filling, so earlier V31
                    ' domain entries are never kept. Entries are appended in source order, so two
                    ' V40 domains yield two V31 entries at positions 0 and 1, and an empty source
                    ' gives an empty V31 list.
                    For i As Integer = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
                        .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList(i)))
                    Next i
                    '---------------------------- 2008/04/03 追加  -----------------------------end
                    ' FunctionLimit
                    With .FunctionLimit
                        ' This is the function limit under the server setting; the public user has
                        ' its own FunctionLimit further down, and both are copied separately with
                        ' the same six flags.
                        .IsEnablePrint = source.AuthMode.ServerSetting.FunctionLimit.IsEnablePrint
                        .IsEnableScan = source.AuthMode.ServerSetting.FunctionLimit.IsEnableScan
                        .IsEnablePrintSend = source.AuthMode.ServerSetting.FunctionLimit.IsEnablePrintSend
                        .IsEnableCopy = source.AuthMode.ServerSetting.FunctionLimit.IsEnableCopy
                        .IsEnableFaxSend = source.AuthMode.ServerSetting.FunctionLimit.IsEnableFaxSend
                        .IsEnableBox = source.AuthMode.ServerSetting.FunctionLimit.IsEnableBox
                    End With
                End With
                ' TrackMode
                With .TrackMode
                    ' Only TrackType is carried over for the tracking mode.
                    .TrackType = source.TrackMode.TrackType
                End With
                ' PublicUserSetting
                With .PublicUserSetting
                    ' Identity, password and tracking fields are copied unchanged; the password
                    ' travels together with OverWritePassword, so the V31 side sees both.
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
                        .IsEnablePrint = source.PublicUserSetting.FunctionLimit.IsEnablePrint
                        .IsEnableScan = source.PublicUserSetting.FunctionLimit.IsEnableScan
                        .IsEnablePrintSend = source.PublicUserSetting.FunctionLimit.IsEnablePrintSend
                        .IsEnableCopy = source.PublicUserSetting.FunctionLimit.IsEnableCopy
                        .IsEnableFaxSend = source.PublicUserSetting.FunctionLimit.IsEnableFaxSend
                        .IsEnableBox = source.PublicUserSetting.FunctionLimit.IsEnableBox
                    End With
                    ' TotalPrint
                    With .TotalPrint
                        ' Each limit pairs a count with its on/off switch, and both are copied, so
                        ' a disabled limit keeps its stored Limit value.
                        .Limit = source.PublicUserSetting.TotalPrint.Limit
                        .IsLimitOn = source.PublicUserSetting.TotalPrint.IsLimitOn
                    End With
                    ' BwPrint(パラメータ数)
                    With .BwPrint
                        .IsLimitOn = source.PublicUserSetting.BwPrint.IsLimitOn
                        .IsPrint = source.PublicUserSetting.BwPrint.IsPrint
                        .Limit = source.PublicUserSetting.BwPrint.Limit
                    End With
                    ' ColorPrint
                    With .ColorPrint
                        .IsLimitOn = source.PublicUserSetting.ColorPrint.IsLimitOn
                        .IsPrint = source.PublicUserSetting.ColorPrint.IsPrint
                        .Limit = source.PublicUserSetting.ColorPrint.Limit
                    End With
                    ' ColorSend(パラメータ数)
                    With .ColorSend
                        ' Only IsSend is copied for colour sending.
                        .IsSend = source.PublicUserSetting.ColorSend.IsSend
                    End With
                End With
            End With
            ' The returned reference is the same object that the ByRef parameter now holds.
            Return dest
        End Function
        ''' <summary>
        ''' CActiveDirectoryDomainInfoList部分コンバート処理
        ''' </summary>
        ''' <param name="source">コンバート元オブジェクト</param>
        ''' <returns>コンバート先オブジェクト</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList(ByVal source As V40.DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) _
                    As V31.DataObjectV31.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            ' Builds a new V31 entry on each call, copying Index, Entry and the domain name
            ' unchanged; Index comes from the source, not from the entry's position in the list.
            Dim ActiveDirectoryDomainInfo As New V31.DataObjectV31.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            With ActiveDirectoryDomainInfo
                .Index = source.Index
                .Entry = source.Entry
                .ActiveDirectoryDomain = source.ActiveDirectoryDomain
            End With

            Return ActiveDirectoryDomainInfo
        End Function

    End Class
End Namespace
