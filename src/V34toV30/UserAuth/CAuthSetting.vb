Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.UserAuth.Parameter

Namespace V34toV30.UserAuth
  ''' <summary>
  ''' The class holds only shared functions. ConvertItem copies a whole authentication setting, and
  ''' ConvertList turns one domain entry into its v3.0 form; ConvertItem calls it once for each
  ''' domain in the list.
  ''' </summary>
  Public Class CAuthSetting

    ''' <summary>
    ''' Copies v3.4 authentication settings into the v3.0 object, creating it when dest is Nothing.
    ''' The nested objects in dest, such as CommonMode, AuthMode, ServerSetting, FunctionLimit,
    ''' TrackMode, PublicUserSetting and the print limits, are written into and never created. They
    ''' must therefore already exist, and a Nothing source section throws.
    ''' </summary>
    Public Shared Function ConvertItem(ByVal source As v4.DataObjectV34.Device.UserAuth.CAuthSetting, ByRef dest As v3.DataObjectV30.Device.UserAuth.CAuthSetting) As v3.DataObjectV30.Device.UserAuth.CAuthSetting
      ' i is the loop counter for the domain list and is declared once at the top of the function.
      Dim i As Integer = 0
      ' dest is passed ByRef, so when the caller passes Nothing, the new object is also stored in
      ' the caller's variable, not only returned.
      If dest Is Nothing Then dest = New v3.DataObjectV30.Device.UserAuth.CAuthSetting
      With dest
        ' Only the three listed flags are copied. Any other member of dest.CommonMode keeps the
        ' value it already had.
        With .CommonMode
          .LimitAction = source.CommonMode.LimitAction
          .IsNoAuthPrintOn = source.CommonMode.IsNoAuthPrintOn
          .IsNoAuthPullScanOn = source.CommonMode.IsNoAuthPullScanOn
        End With
        With .AuthMode
          .AuthType = source.AuthMode.AuthType
          .IsListOn = source.AuthMode.IsListOn
          .AssignedAuthUser = source.AuthMode.AssignedAuthUser
          .IsPublicUser = source.AuthMode.IsPublicUser
          .IsBoxAdmin = source.AuthMode.IsBoxAdmin
          With .ServerSetting
            .ServerType = source.AuthMode.ServerSetting.ServerType
            .ActiveDirectoryDomain = source.AuthMode.ServerSetting.ActiveDirectoryDomain
            .NtlmDomain = source.AuthMode.ServerSetting.NtlmDomain
            .NdsTree = source.AuthMode.ServerSetting.NdsTree
            .NdsContext = source.AuthMode.ServerSetting.NdsContext
            .AuthenticationWithPassword = source.AuthMode.ServerSetting.AuthenticationWithPassword
            .DefaultActiveDirectoryDomain = source.AuthMode.ServerSetting.DefaultActiveDirectoryDomain
            ' The domain list is always replaced by a new list, so dest's previous domains are
            ' discarded. An empty source list leaves dest with an empty list.
            .ActiveDirectoryDomainInfoList = New v3.DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfoList
            ' The loop runs from 0 to Count - 1 and keeps the source order. For example, with
            ' three source domains, items 0, 1 and 2 are converted and appended in that order.
            ' With a count of zero, the range is 0 to -1, so the body never runs.
            For i = 0 To source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Count - 1
              ' Each entry goes through ConvertList, which builds a fresh v3.0 object. Entries in
              ' dest therefore share no references with the source entries.
              .ActiveDirectoryDomainInfoList.Add(ConvertList(source.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Item(i)))
            Next
            ' This FunctionLimit belongs to ServerSetting. It is separate from the
            ' PublicUserSetting.FunctionLimit copied further down, although both carry the same
            ' six flags.
            With .FunctionLimit
              .IsEnablePrint = source.AuthMode.ServerSetting.FunctionLimit.IsEnablePrint
              .IsEnableScan = source.AuthMode.ServerSetting.FunctionLimit.IsEnableScan
              .IsEnablePrintSend = source.AuthMode.ServerSetting.FunctionLimit.IsEnablePrintSend
              .IsEnableCopy = source.AuthMode.ServerSetting.FunctionLimit.IsEnableCopy
              .IsEnableFaxSend = source.AuthMode.ServerSetting.FunctionLimit.IsEnableFaxSend
              .IsEnableBox = source.AuthMode.ServerSetting.FunctionLimit.IsEnableBox
            End With
          End With
        End With
        ' TrackType is the only track field carried over.
        With .TrackMode
          .TrackType = source.TrackMode.TrackType
        End With
        With .PublicUserSetting
          .AuthNo = source.PublicUserSetting.AuthNo
          .UserType = source.PublicUserSetting.UserType
          .Address = source.PublicUserSetting.Address
          .UserName = source.PublicUserSetting.UserName
          ' The password fields are copied as they stand, with no re-encoding between versions.
          .OverWritePassword = source.PublicUserSetting.OverWritePassword
          .Password = source.PublicUserSetting.Password
          .TargetTrackType = source.PublicUserSetting.TargetTrackType
          .TrackID = source.PublicUserSetting.TrackID
          .TrackName = source.PublicUserSetting.TrackName
          ' These are the public user's own function flags, copied with the same six names as the
          ' server-level flags above.
          With .FunctionLimit
            .IsEnablePrint = source.PublicUserSetting.FunctionLimit.IsEnablePrint
            .IsEnableScan = source.PublicUserSetting.FunctionLimit.IsEnableScan
            .IsEnablePrintSend = source.PublicUserSetting.FunctionLimit.IsEnablePrintSend
            .IsEnableCopy = source.PublicUserSetting.FunctionLimit.IsEnableCopy
            .IsEnableFaxSend = source.PublicUserSetting.FunctionLimit.IsEnableFaxSend
            .IsEnableBox = source.PublicUserSetting.FunctionLimit.IsEnableBox
          End With
          ' TotalPrint has only a limit and its switch. BwPrint and ColorPrint below also carry
          ' IsPrint.
          With .TotalPrint
            .Limit = source.PublicUserSetting.TotalPrint.Limit
            .IsLimitOn = source.PublicUserSetting.TotalPrint.IsLimitOn
          End With
          With .BwPrint
            .IsLimitOn = source.PublicUserSetting.BwPrint.IsLimitOn
            .IsPrint = source.PublicUserSetting.BwPrint.IsPrint
            .Limit = source.PublicUserSetting.BwPrint.Limit
          End With
          With .ColorPrint
            .IsLimitOn = source.PublicUserSetting.ColorPrint.IsLimitOn
            .IsPrint = source.PublicUserSetting.ColorPrint.IsPrint
            .Limit = source.PublicUserSetting.ColorPrint.Limit
          End With
          ' ColorSend carries only the IsSend flag.
          With .ColorSend
            .IsSend = source.PublicUserSetting.ColorSend.IsSend
          End With
        End With
      End With
      ' The returned object is the same instance that dest now refers to, so the caller may use
      ' either one.
      Return dest
    End Function


    ''コレクション中の設定値をSourceからDestinationへ作り出します
    Public Shared Function ConvertList(ByVal source As v4.DataObjectV34.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo) As v3.DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
      ' Each call builds a new instance. A Nothing source throws when its first property is read.
      Dim ReturnDomainInfo As New v3.DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
      With ReturnDomainInfo
        ' The Index is copied unchanged. It is not renumbered from the entry's position in the
        ' list, so gaps or duplicates in the source indices carry over.
        .Index = source.Index
        .Entry = source.Entry
        .ActiveDirectoryDomain = source.ActiveDirectoryDomain
      End With
      Return ReturnDomainInfo
    End Function


  End Class
End Namespace
