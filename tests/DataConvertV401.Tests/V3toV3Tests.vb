Imports Xunit
Imports D30 = DRADEVIO.bt.psa.v3.DataObjectV30.Device
Imports D31 = DRADEVIO.bt.psa.v3.DataObjectV31.Device
Imports D32 = DRADEVIO.bt.psa.v3.DataObjectV32.Device
Imports L = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity

' One test per folder that converts between the V3.0, V3.1 and V3.2 formats.
Public Class V3toV3Tests

    ' A send mode that no filter names, as a mode added to the enum later would be.
    Friend Const OtherMode As Integer = 99

    ''' <summary>
    ''' Builds a V3.0 address entry whose email target text is derived from the name, so even the
    ''' empty-name entry gets non-empty email text, and whose fax capability is set as text on
    ''' IfaxCapability; the V3.2 side exposes it as IsIfaxCapability.
    ''' </summary>
    Friend Shared Function Abbr30(no As String, name As String, mode As D30.Common.CEnumDefine.SendModeType) As D30.Address.CAbbr
        Dim abbr As New D30.Address.CAbbr With {.AbbrNo = no, .Name = name, .WhatIsMySendMode = mode}
        abbr.SendConfiguration.AddressInfo.EmailMode.ToInfo = name & "@example.test"
        abbr.FaxConfiguration.IfaxMode.Capability.IfaxCapability = "True"
        Return abbr
    End Function

    ''' <summary>
    ''' Builds a V3.0 user with one Total counter whose Count is the number with "0" appended, e.g.
    ''' "2" gives "20", so a counter can be traced back to its user after conversion.
    ''' </summary>
    Friend Shared Function User30(no As String, name As String) As D30.UserAuth.CUserInfo
        Dim user As New D30.UserAuth.CUserInfo
        user.AuthUserSetting.AuthNo = no
        user.AuthUserSetting.UserName = name
        user.AuthCounter.TotalCounterList.Add(New D30.UserAuth.Parameter.CTypeCounter With {.CounterType = "Total", .Count = no & "0"})
        Return user
    End Function

    ''' <summary>
    ''' Converts each kind of V3.0 data to V3.2; where Nothing is passed as the destination, the
    ''' test reads the object the converter returns.
    ''' </summary>
    <Fact>
    Public Sub V30toV32_ConvertsAddressBookUsersTracksAuthAndAdminSettings()
        Dim abbrs As New D30.Address.CAbbrCollection
        abbrs.Add(Abbr30("1", "alice", CType(OtherMode, D30.Common.CEnumDefine.SendModeType)))
        abbrs.Add(Abbr30("2", "", CType(OtherMode, D30.Common.CEnumDefine.SendModeType)))
        ' Entry 3 uses WsScan, and the count of 2 checked next requires the converter to drop that
        ' send mode while both OtherMode entries pass.
        abbrs.Add(Abbr30("3", "scanner", D30.Common.CEnumDefine.SendModeType.WsScan))
        Dim abbrs32 As D32.Address.CAbbrCollection = L.V30toV32.Address.CAbbr.CreateCollection(abbrs)
        Assert.Equal(2, abbrs32.Count)
        Assert.Equal("alice", abbrs32(0).Name)
        Assert.Equal("alice@example.test", abbrs32(0).SendConfiguration.AddressInfo.EmailMode.ToInfo)
        ' The empty-name entry must survive unchanged and is identified by its AbbrNo "2".
        Assert.Equal("", abbrs32(1).Name)
        Assert.Equal("2", abbrs32(1).AbbrNo)
        ' UseReferLicence is never set on the source, so "Level" is the value the V3.2 entry ends
        ' up with through conversion or default.
        Assert.Equal("Level", abbrs32(0).ReferLicence.UseReferLicence)
        Assert.Equal("True", abbrs32(0).FaxConfiguration.IfaxMode.Capability.IsIfaxCapability)

        Dim users As New D30.UserAuth.CUserInfoCollection
        users.Add(User30("1", "alice"))
        users.Add(User30("2", ""))
        Dim users32 As D32.UserAuth.CUserInfoCollection = L.V30toV32.UserAuth.CUser.CreateCollection(users)
        Assert.Equal(2, users32.Count)
        Assert.Equal("alice", users32(0).AuthUserSetting.UserName)
        Assert.Equal("", users32(1).AuthUserSetting.UserName)
        ' "20" is the counter User30 built for user "2", so the counter list must be carried even
        ' when the name is empty.
        Assert.Equal("20", users32(1).AuthCounter.TotalCounterList(0).Count)
        ' No refer groups were added to the source user, yet the converted V3.2 user is expected
        ' to hold 20 of them.
        Assert.Equal(20, users32(0).AuthUserSetting.ReferLicence.ReferGroupSetting.ReferGroupList.Count)

        Dim tracks As New D30.UserAuth.CTrackInfoCollection
        ' Track "5" is named "track5"; the empty ID gives the name "track", so the second track is
        ' the one missing its ID.
        For Each id As String In {"5", ""}
            Dim track As New D30.UserAuth.CTrackInfo
            track.TrackSetting.TrackID = id
            track.TrackSetting.TrackName = "track" & id
            tracks.Add(track)
        Next
        Dim tracks32 As D32.UserAuth.CTrackInfoCollection = L.V30toV32.UserAuth.CTrack.CreateCollection(tracks)
        Assert.Equal("track5", tracks32(0).TrackSetting.TrackName)
        Assert.Equal("", tracks32(1).TrackSetting.TrackID)

        ' TrackType lands in the top-level TrackMode, where the V3.2 to V3.0 conversion reads it back.
        Dim auth As New D30.UserAuth.CAuthSetting
        auth.TrackMode.TrackType = "Department"
        ' NoAuthPrintOn is text in V3.0 and is read back as a Boolean through IsNoAuthPrintOn in
        ' V3.2, so "True" must come out True.
        auth.CommonMode.NoAuthPrintOn = "True"
        Dim auth32 As D32.UserAuth.CAuthSetting = L.V30toV32.UserAuth.CAuthSetting.ConvertItem(auth, Nothing)
        Assert.Equal("Department", auth32.TrackMode.TrackType)
        Assert.True(auth32.CommonMode.IsNoAuthPrintOn)
        ' The V3.2-to-V3.0 converter also takes Nothing as destination and returns a V3.0 object.
        Dim back As D30.UserAuth.CAuthSetting = L.V32toV30.UserAuth.CAuthSetting.ConvertItem(auth32, Nothing)
        Assert.Equal("Department", back.TrackMode.TrackType)

        Dim filter As New D30.AdminSetting.Network.CIPFiltering
        filter.Admission.IsEnable = "True"
        filter.Admission.AddressRangeList.Add(New D30.AdminSetting.Network.Parameter.CFilteringAddressRange With {.Index = "1", .StartAddress = "10.0.0.1", .EndAddress = "10.0.0.9"})
        ' The second range is all blank; the count of 2 requires blank ranges to be kept rather
        ' than skipped.
        filter.Admission.AddressRangeList.Add(New D30.AdminSetting.Network.Parameter.CFilteringAddressRange With {.Index = "2", .StartAddress = "", .EndAddress = ""})
        Dim filter32 As D32.AdminSetting.Network.CIPFiltering = L.V30toV32.Admin.CIPFiltering.ConvertItem(filter, Nothing)
        Assert.Equal(2, filter32.Admission.AddressRangeList.Count)
        Assert.Equal("10.0.0.9", filter32.Admission.AddressRangeList(0).EndAddress)
        Assert.Equal("", filter32.Admission.AddressRangeList(1).StartAddress)

        ' IsEnable stays text on both sides, and the blank Week entry must keep its place at
        ' position 1.
        Dim timer As New D30.AdminSetting.Permanent.CWeeklyTimer With {.IsEnable = "True"}
        timer.WeeklyTimerSettingList.Add(New D30.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting With {.Week = "Monday"})
        timer.WeeklyTimerSettingList.Add(New D30.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting With {.Week = ""})
        Dim timer32 As D32.AdminSetting.Permanent.CWeeklyTimer = L.V30toV32.Admin.CWeeklyTimer.ConvertItem(timer, Nothing)
        Assert.Equal("True", timer32.IsEnable)
        Assert.Equal("Monday", timer32.WeeklyTimerSettingList(0).Week)
        Assert.Equal("", timer32.WeeklyTimerSettingList(1).Week)
    End Sub

    ''' <summary>
    ''' V3.1 to V3.0 is checked through both Convert and CreateCollection on the same source
    ''' collection.
    ''' </summary>
    <Fact>
    Public Sub V31toV30_ConvertsAddressBookUsersAndDevice()
        Dim abbrs As New D31.Address.CAbbrCollection
        abbrs.Add(New D31.Address.CAbbr With {.AbbrNo = "1", .Name = "alice", .EditFlag = D31.Common.CEnumDefine.EEditFlag.Add})
        ' The Delete edit flag on the empty-name entry must map to the V3.0 member of the same
        ' name.
        abbrs.Add(New D31.Address.CAbbr With {.AbbrNo = "2", .Name = "", .EditFlag = D31.Common.CEnumDefine.EEditFlag.Delete})
        Dim abbrs30 As D30.Address.CAbbrCollection = L.V31toV30.Address.CAbbr.Convert(abbrs)
        Assert.Equal(2, abbrs30.Count)
        Assert.Equal("alice", abbrs30(0).Name)
        Assert.Equal("", abbrs30(1).Name)
        Assert.Equal(D30.Common.CEnumDefine.EEditFlag.Delete, abbrs30(1).EditFlag)
        ' CreateCollection must also keep the empty-name entry at position 1 with its AbbrNo "2".
        Assert.Equal("2", L.V31toV30.Address.CAbbr.CreateCollection(abbrs)(1).AbbrNo)

        Dim users As New D31.UserAuth.CUserInfoCollection
        For Each name As String In {"alice", ""}
            Dim user As New D31.UserAuth.CUserInfo
            user.AuthUserSetting.UserName = name
            users.Add(user)
        Next
        Dim users30 As D30.UserAuth.CUserInfoCollection = L.V31toV30.UserAuth.CUser.CreateCollection(users)
        Assert.Equal("alice", users30(0).AuthUserSetting.UserName)
        Assert.Equal("", users30(1).AuthUserSetting.UserName)
    End Sub

    ''' <summary>
    ''' Same shape as the V3.0 test, but the IP filter ranges sit on the Rejection side instead of
    ''' Admission.
    ''' </summary>
    <Fact>
    Public Sub V31toV32_ConvertsAddressBookUsersAuthAndAdminSettings()
        Dim abbrs As New D31.Address.CAbbrCollection
        For Each name As String In {"alice", ""}
            ' AbbrNo is "n" plus the name, so the empty-name entry gets "n"; both use OtherMode,
            ' so neither is filtered out, and the fax text "True" must surface as
            ' IsIfaxCapability.
            Dim abbr As New D31.Address.CAbbr With {.AbbrNo = "n" & name, .Name = name, .WhatIsMySendMode = CType(OtherMode, D31.Common.CEnumDefine.SendModeType)}
            abbr.FaxConfiguration.IfaxMode.Capability.IfaxCapability = "True"
            abbrs.Add(abbr)
        Next
        Dim abbrs32 As D32.Address.CAbbrCollection = L.V31toV32.Address.CAbbr.CreateCollection(abbrs)
        Assert.Equal(2, abbrs32.Count)
        Assert.Equal("alice", abbrs32(0).Name)
        Assert.Equal("", abbrs32(1).Name)
        Assert.Equal("True", abbrs32(0).FaxConfiguration.IfaxMode.Capability.IsIfaxCapability)

        Dim users As New D31.UserAuth.CUserInfoCollection
        For Each name As String In {"alice", ""}
            Dim user As New D31.UserAuth.CUserInfo
            user.AuthUserSetting.UserName = name
            users.Add(user)
        Next
        Dim users32 As D32.UserAuth.CUserInfoCollection = L.V31toV32.UserAuth.CUser.CreateCollection(users)
        Assert.Equal("alice", users32(0).AuthUserSetting.UserName)
        Assert.Equal("", users32(1).AuthUserSetting.UserName)

        Dim auth As New D31.UserAuth.CAuthSetting
        auth.TrackMode.TrackType = "Department"
        Dim auth32 As D32.UserAuth.CAuthSetting = L.V31toV32.UserAuth.CAuthSetting.ConvertItem(auth, Nothing)
        Assert.Equal("Department", auth32.TrackMode.TrackType)

        Dim filter As New D31.AdminSetting.Network.CIPFiltering
        ' Only StartAddress is set, so EndAddress stays at its default on both ranges.
        filter.Rejection.AddressRangeList.Add(New D31.AdminSetting.Network.Parameter.CFilteringAddressRange With {.Index = "1", .StartAddress = "10.0.0.1"})
        filter.Rejection.AddressRangeList.Add(New D31.AdminSetting.Network.Parameter.CFilteringAddressRange With {.Index = "2", .StartAddress = ""})
        Dim filter32 As D32.AdminSetting.Network.CIPFiltering = L.V31toV32.Admin.CIPFiltering.ConvertItem(filter, Nothing)
        Assert.Equal("10.0.0.1", filter32.Rejection.AddressRangeList(0).StartAddress)
        Assert.Equal("", filter32.Rejection.AddressRangeList(1).StartAddress)
    End Sub

    <Fact>
    Public Sub V32toV30_ConvertsAddressBookIPFilteringUsersTracksAndWeeklyTimer()
        Dim abbrs As New D32.Address.CAbbrCollection
        For Each name As String In {"alice", ""}
            ' AbbrNo is "no-" plus the name, so the empty-name entry has AbbrNo "no-", as checked
            ' below.
            abbrs.Add(New D32.Address.CAbbr With {.AbbrNo = "no-" & name, .Name = name, .WhatIsMySendMode = CType(OtherMode, D32.Common.CEnumDefine.SendModeType)})
        Next
        Dim abbrs30 As D30.Address.CAbbrCollection = L.V32toV30.Address.CAbbr.CreateCollection(abbrs)
        Assert.Equal(2, abbrs30.Count)
        Assert.Equal("alice", abbrs30(0).Name)
        Assert.Equal("no-", abbrs30(1).AbbrNo)

        Dim filter As New D32.AdminSetting.Network.CIPFiltering
        filter.Rejection.IsEnable = "True"
        filter.Rejection.AddressRangeList.Add(New D32.AdminSetting.Network.Parameter.CFilteringAddressRange With {.Index = "1", .StartAddress = "10.0.0.1", .EndAddress = "10.0.0.9"})
        filter.Rejection.AddressRangeList.Add(New D32.AdminSetting.Network.Parameter.CFilteringAddressRange With {.Index = "2", .StartAddress = "", .EndAddress = ""})
        ' ranges are appended after those the given dest already holds
        Dim filter30 As New D30.AdminSetting.Network.CIPFiltering
        filter30.Rejection.AddressRangeList.Add(New D30.AdminSetting.Network.Parameter.CFilteringAddressRange With {.Index = "0"})
        ' Here the destination is passed in and filled in place, so the test reads filter30
        ' instead of a return value.
        L.V32toV30.Admin.CIPFiltering.ConvertItem(filter, filter30)
        Assert.Equal("True", filter30.Rejection.IsEnable)
        ' The pre-existing range "0" stays first and the two source ranges follow in source order,
        ' giving indexes 0, 1 and 2.
        Assert.Equal({"0", "1", "2"}, filter30.Rejection.AddressRangeList.Cast(Of D30.AdminSetting.Network.Parameter.CFilteringAddressRange).Select(Function(r) r.Index).ToArray())
        ' Position 1 is therefore the first source range, and its end address must be carried.
        Assert.Equal("10.0.0.9", filter30.Rejection.AddressRangeList(1).EndAddress)
        Assert.Equal("", filter30.Rejection.AddressRangeList(2).StartAddress)

        Dim users As New D32.UserAuth.CUserInfoCollection
        For Each name As String In {"alice", ""}
            Dim user As New D32.UserAuth.CUserInfo
            user.AuthUserSetting.UserName = name
            users.Add(user)
        Next
        Dim users30 As D30.UserAuth.CUserInfoCollection = L.V32toV30.UserAuth.CUser.CreateCollection(users)
        Assert.Equal(2, users30.Count)
        Assert.Equal("alice", users30(0).AuthUserSetting.UserName)
        Assert.Equal("", users30(1).AuthUserSetting.UserName)

        Dim tracks As New D32.UserAuth.CTrackInfoCollection
        For Each name As String In {"sales", ""}
            Dim track As New D32.UserAuth.CTrackInfo
            track.TrackSetting.TrackName = name
            tracks.Add(track)
        Next
        Dim tracks30 As D30.UserAuth.CTrackInfoCollection = L.V32toV30.UserAuth.CTrack.CreateCollection(tracks)
        Assert.Equal("sales", tracks30(0).TrackSetting.TrackName)
        Assert.Equal("", tracks30(1).TrackSetting.TrackName)

        ' IsEnable is text on this side too, and the blank Week at position 1 must come through
        ' blank.
        Dim timer As New D32.AdminSetting.Permanent.CWeeklyTimer With {.IsEnable = "True"}
        timer.WeeklyTimerSettingList.Add(New D32.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting With {.Week = "Friday"})
        timer.WeeklyTimerSettingList.Add(New D32.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting With {.Week = ""})
        Dim timer30 As D30.AdminSetting.Permanent.CWeeklyTimer = L.V32toV30.Admin.CWeeklyTimer.ConvertItem(timer, Nothing)
        Assert.Equal("Friday", timer30.WeeklyTimerSettingList(0).Week)
        Assert.Equal("", timer30.WeeklyTimerSettingList(1).Week)
    End Sub

    <Fact>
    Public Sub V32toV31_ConvertsAddressBookGroupsProgramKeysAndUsers()
        Dim abbrs As New D32.Address.CAbbrCollection
        abbrs.Add(New D32.Address.CAbbr With {.AbbrNo = "1", .Name = "alice", .WhatIsMySendMode = CType(OtherMode, D32.Common.CEnumDefine.SendModeType)})
        abbrs.Add(New D32.Address.CAbbr With {.AbbrNo = "2", .Name = "", .WhatIsMySendMode = CType(OtherMode, D32.Common.CEnumDefine.SendModeType)})
        ' Entry 3 uses SmtpForTwain; the count of 2 below requires that send mode to be dropped
        ' for V3.1 while both OtherMode entries pass.
        abbrs.Add(New D32.Address.CAbbr With {.AbbrNo = "3", .Name = "twain", .WhatIsMySendMode = D32.Common.CEnumDefine.SendModeType.SmtpForTwain})
        Dim abbrs31 As D31.Address.CAbbrCollection = L.V32toV31.Address.CAbbr.CreateCollection(abbrs)
        Assert.Equal(2, abbrs31.Count)
        Assert.Equal("alice", abbrs31(0).Name)
        Assert.Equal("", abbrs31(1).Name)

        Dim keys As New D32.Address.CProgramKeyCollection
        ' Each of these two edit flags must reach the V3.1 member with the same name; Convert is
        ' used here instead of CreateCollection.
        keys.Add(New D32.Address.CProgramKey With {.EditFlag = D32.Common.CEnumDefine.EEditFlag.CHANGE_NEED})
        keys.Add(New D32.Address.CProgramKey With {.EditFlag = D32.Common.CEnumDefine.EEditFlag.USERAUTH_AUTHTYPE_ACTIVEDIRECTORY})
        Dim keys31 As D31.Address.CProgramKeyCollection = L.V32toV31.Address.CProgramKey.Convert(keys)
        Assert.Equal(D31.Common.CEnumDefine.EEditFlag.CHANGE_NEED, keys31(0).EditFlag)
        Assert.Equal(D31.Common.CEnumDefine.EEditFlag.USERAUTH_AUTHTYPE_ACTIVEDIRECTORY, keys31(1).EditFlag)

        Dim users As New D32.UserAuth.CUserInfoCollection
        ' A named user and an empty-name user must both carry over, in order.
        For Each name As String In {"alice", ""}
            Dim user As New D32.UserAuth.CUserInfo
            user.AuthUserSetting.UserName = name
            users.Add(user)
        Next
        Dim users31 As D31.UserAuth.CUserInfoCollection = L.V32toV31.UserAuth.CUser.CreateCollection(users)
        Assert.Equal("alice", users31(0).AuthUserSetting.UserName)
        Assert.Equal("", users31(1).AuthUserSetting.UserName)
    End Sub

End Class
