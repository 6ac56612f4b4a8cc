Imports Xunit
Imports L = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity
Imports D30 = DRADEVIO.bt.psa.v3.DataObjectV30.Device
Imports D31 = DRADEVIO.bt.psa.v3.DataObjectV31.Device
Imports D32 = DRADEVIO.bt.psa.v3.DataObjectV32.Device
Imports D322 = DRADEVIO.bt.psa.v4.DataObjectV322.Device
Imports D34 = DRADEVIO.bt.psa.v4.DataObjectV34.Device
Imports D40 = DRADEVIO.bt.psa.v4.DataObjectV40.Device
Imports DV401 = DRADEVIO.bt.psa.v4.DataObjectV401
Imports T = DataConvertV401.Tests.V4toV4Tests

' One test per folder that converts V3.22, V3.4, V4.0 or V4.01 data down to V3.0, V3.1 or V3.2:
' each takes two address entries, two users and two tracks, one of each with an empty field.
Public Class V4toV3Tests

    ''' <summary>
    ''' Builds V4.01 device data that holds only the shared two-entry address, user and track
    ''' collections. Every call makes new objects, so a test can break one copy without touching
    ''' another.
    ''' </summary>
    Private Shared Function Data401() As DV401.Device.CDeviceData
        Dim data As New DV401.Device.CDeviceData
        data.Address.AbbrCollection = T.Abbrs401()
        data.Authentication.UserCollection = T.Users401()
        data.Authentication.TrackCollection = T.Tracks401()
        Return data
    End Function

    <Fact>
    Public Sub V322toV30_ConvertsAddressBookUsersAndTracks()
        ' Each converter runs on a new collection from the V4toV4Tests builders. AssertConverted
        ' checks the results through late binding, so one check serves the V3.0, V3.1 and V3.2
        ' result types alike.
        T.AssertConverted(L.V322toV30.Address.CAbbr.CreateCollection(T.Abbrs322()), L.V322toV30.UserAuth.CUser.CreateCollection(T.Users322()), L.V322toV30.UserAuth.CTrack.CreateCollection(T.Tracks322()))
    End Sub

    <Fact>
    Public Sub V322toV31_ConvertsAddressBookUsersAndTracks()
        T.AssertConverted(L.V322toV31.Address.CAbbr.CreateCollection(T.Abbrs322()), L.V322toV31.UserAuth.CUser.CreateCollection(T.Users322()), L.V322toV31.UserAuth.CTrack.CreateCollection(T.Tracks322()))
    End Sub

    <Fact>
    Public Sub V322toV32_ConvertsAddressBookUsersAndTracks()
        T.AssertConverted(L.V322toV32.Address.CAbbr.CreateCollection(T.Abbrs322()), L.V322toV32.UserAuth.CUser.CreateCollection(T.Users322()), L.V322toV32.UserAuth.CTrack.CreateCollection(T.Tracks322()))
    End Sub

    <Fact>
    Public Sub V34toV30_ConvertsAddressBookUsersAndTracks()
        ' This is the same check, starting from V3.4 collections. The shared send mode has to be
        ' one that every converter keeps, or the count of 2 in AssertConverted fails.
        T.AssertConverted(L.V34toV30.Address.CAbbr.CreateCollection(T.Abbrs34()), L.V34toV30.UserAuth.CUser.CreateCollection(T.Users34()), L.V34toV30.UserAuth.CTrack.CreateCollection(T.Tracks34()))
    End Sub

    <Fact>
    Public Sub V34toV31_ConvertsAddressBookUsersAndTracks()
        T.AssertConverted(L.V34toV31.Address.CAbbr.CreateCollection(T.Abbrs34()), L.V34toV31.UserAuth.CUser.CreateCollection(T.Users34()), L.V34toV31.UserAuth.CTrack.CreateCollection(T.Tracks34()))
    End Sub

    <Fact>
    Public Sub V34toV32_ConvertsAddressBookUsersAndTracks()
        T.AssertConverted(L.V34toV32.Address.CAbbr.CreateCollection(T.Abbrs34()), L.V34toV32.UserAuth.CUser.CreateCollection(T.Users34()), L.V34toV32.UserAuth.CTrack.CreateCollection(T.Tracks34()))
    End Sub

    <Fact>
    Public Sub V40toV30_ConvertsAddressBookUsersAndTracks()
        ' V4.0 sources take the same path. The entries carry the shared send mode, not one of the
        ' modes that the theory below drops on the way to V3.2.
        T.AssertConverted(L.V40toV30.Address.CAbbr.CreateCollection(T.Abbrs40()), L.V40toV30.UserAuth.CUser.CreateCollection(T.Users40()), L.V40toV30.UserAuth.CTrack.CreateCollection(T.Tracks40()))
    End Sub

    <Fact>
    Public Sub V40toV31_ConvertsAddressBookUsersAndTracks()
        T.AssertConverted(L.V40toV31.Address.CAbbr.CreateCollection(T.Abbrs40()), L.V40toV31.UserAuth.CUser.CreateCollection(T.Users40()), L.V40toV31.UserAuth.CTrack.CreateCollection(T.Tracks40()))
    End Sub

    <Fact>
    Public Sub V40toV32_ConvertsAddressBookUsersAndTracks()
        T.AssertConverted(L.V40toV32.Address.CAbbr.CreateCollection(T.Abbrs40()), L.V40toV32.UserAuth.CUser.CreateCollection(T.Users40()), L.V40toV32.UserAuth.CTrack.CreateCollection(T.Tracks40()))
    End Sub

    <Fact>
    Public Sub V401toV30_ConvertsAddressBookUsersTracksAndDeviceData()
        ' The V4.01 tests also run the whole device converter. Then they check the address and
        ' authentication collections it returns with the same assertions used for the single
        ' converters.
        T.AssertConverted(L.V401toV30.Address.CAbbr.CreateCollection(T.Abbrs401()), L.V401toV30.UserAuth.CUser.CreateCollection(T.Users401()), L.V401toV30.UserAuth.CTrack.CreateCollection(T.Tracks401()))
        Dim data = L.V401toV30.CConvertDevice.DataDataToV30(Data401())
        T.AssertConverted(data.Address.AbbrCollection, data.Authentication.UserCollection, data.Authentication.TrackCollection)
        ' a part that fails to convert is reported, not dropped
        Dim broken As DV401.Device.CDeviceData = Data401()
        ' Data401 gives a new object, so clearing AuthSetting here leaves the data converted above
        ' untouched. ThrowsAny passes on an exception of any type, derived ones included.
        broken.Authentication.AuthSetting = Nothing
        Assert.ThrowsAny(Of Exception)(Function() L.V401toV30.CConvertDevice.DataDataToV30(broken))
    End Sub

    <Fact>
    Public Sub V401toV31_ConvertsAddressBookUsersTracksAndDeviceData()
        T.AssertConverted(L.V401toV31.Address.CAbbr.CreateCollection(T.Abbrs401()), L.V401toV31.UserAuth.CUser.CreateCollection(T.Users401()), L.V401toV31.UserAuth.CTrack.CreateCollection(T.Tracks401()))
        ' DataDataToV31 returns V3.1 device data, and its collections must hold the same two
        ' entries per part as the direct converters produce.
        Dim data = L.V401toV31.CConvertDevice.DataDataToV31(Data401())
        T.AssertConverted(data.Address.AbbrCollection, data.Authentication.UserCollection, data.Authentication.TrackCollection)
    End Sub

    <Fact>
    Public Sub V401toV32_ConvertsAddressBookUsersTracksAndDeviceData()
        T.AssertConverted(L.V401toV32.Address.CAbbr.CreateCollection(T.Abbrs401()), L.V401toV32.UserAuth.CUser.CreateCollection(T.Users401()), L.V401toV32.UserAuth.CTrack.CreateCollection(T.Tracks401()))
        Dim data = L.V401toV32.CConvertDevice.DataDataToV32(Data401())
        T.AssertConverted(data.Address.AbbrCollection, data.Authentication.UserCollection, data.Authentication.TrackCollection)
    End Sub

    ''' <summary>
    ''' Each mode is set on the second, empty-named entry. CreateCollection leaves that entry out
    ''' instead of failing.
    ''' </summary>
    <Theory>
    <InlineData(D40.Common.CEnumDefine.SendModeType.LDAP)>
    <InlineData(D40.Common.CEnumDefine.SendModeType.SERVER_MODE_GROUP)>
    <InlineData(D40.Common.CEnumDefine.SendModeType.SERVER_MODE_LDAP)>
    <InlineData(D40.Common.CEnumDefine.SendModeType.INSIGHT_CENTER)>
    Public Sub V40toV32_CreateCollection_DropsSendModesThatV32DoesNotKeep(mode As D40.Common.CEnumDefine.SendModeType)
        Dim abbrs As D40.Address.CAbbrCollection = T.Abbrs40()
        abbrs(1).WhatIsMySendMode = mode
        Dim result As D32.Address.CAbbrCollection = L.V40toV32.Address.CAbbr.CreateCollection(abbrs)
        ' A count of 1 with alice at index 0 shows the entry is removed outright and the remaining
        ' entries keep their order.
        Assert.Equal(1, result.Count)
        Assert.Equal("alice", result(0).Name)
    End Sub

    <Fact>
    Public Sub V40toV32_ConvertItem_FillsTheGivenEntryWithAFixedLicenceAndBooleanResolutions()
        ' Fields are set on a V4.0 entry that the V3.2 side stores differently: a licence by
        ' group, a resolution given as the string 1, and an edit flag.
        Dim source As D40.Address.CAbbr = T.Abbrs40()(0)
        source.ReferLicence.UseReferLicence = "Group"
        source.ReferLicence.ReferGroupNo = "7"
        source.ReferLicence.ReferPossibleLevel = "3"
        source.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.Resol200_100 = "1"
        source.EditFlag = D40.Common.CEnumDefine.EEditFlag.DISABLE
        ' The destination starts with a SearchKey. After the call that key is Nothing, which shows
        ' ConvertItem writes over the object it is given instead of merging into it.
        Dim dest As New D32.Address.CAbbr With {.SearchKey = "old"}
        Dim given As D32.Address.CAbbr = dest
        ' ConvertItem fills the object passed in and returns that same instance, which Assert.Same
        ' checks by reference.
        Assert.Same(given, L.V40toV32.Address.CAbbr.ConvertItem(source, dest))
        Assert.Equal("alice", dest.Name)
        Assert.Null(dest.SearchKey)
        ' The group licence with group 7 and level 3 comes out as Level, group 0, level 3. The
        ' licence type and group number are fixed values, while the level is carried over.
        Assert.Equal({"Level", "0", "3"}, {dest.ReferLicence.UseReferLicence, dest.ReferLicence.ReferGroupNo, dest.ReferLicence.ReferPossibleLevel})
        ' Resolution strings become Boolean text. The 1 set on Resol200_100 reads True, and
        ' Resol200_200, left unset, reads False.
        Assert.Equal("True", dest.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.IsResol200_100)
        Assert.Equal("False", dest.FaxConfiguration.IfaxMode.Capability.ResolutionCapability.IsResol200_200)
        Assert.Equal(D32.Common.CEnumDefine.EEditFlag.DISABLE, dest.EditFlag)
    End Sub

    <Fact>
    Public Sub V40toV32_GroupsAndProgramKeys_KeepMembersLicenceAndEditFlag()
        Dim groups As New D40.Address.CGroupAbbrCollection
        Dim keys As New D40.Address.CProgramKeyCollection
        ' Two groups and two program keys are built. The second group has an empty name, so its
        ' GroupAbbrNo is g-, as with the address entries.
        For Each name As String In {"team", ""}
            Dim group As New D40.Address.CGroupAbbr With {.GroupAbbrNo = "g-" & name, .Name = name}
            group.AbbrNoList.Add("1")
            group.AbbrNoList.Add("2")
            group.ReferLicence.UseReferLicence = "Group"
            groups.Add(group)
            keys.Add(New D40.Address.CProgramKey With {.EditFlag = D40.Common.CEnumDefine.EEditFlag.HIDDEN})
        Next
        ' Unlike CAbbr.ConvertItem above, the group converter keeps the Group licence as it is. It
        ' also keeps the member numbers in their order.
        Dim result As D32.Address.CGroupAbbrCollection = L.V40toV32.Address.CGroupAbbr.Convert(groups)
        Assert.Equal("team", result(0).Name)
        Assert.Equal("g-", result(1).GroupAbbrNo)
        Assert.Equal({"1", "2"}, result(1).AbbrNoList.Cast(Of String).ToArray())
        Assert.Equal("Group", result(1).ReferLicence.UseReferLicence)
        ' Both program keys survive, and HIDDEN maps to the V3.2 flag of that name.
        Dim converted As D32.Address.CProgramKeyCollection = L.V40toV32.Address.CProgramKey.Convert(keys)
        Assert.Equal(2, converted.Count)
        Assert.Equal(D32.Common.CEnumDefine.EEditFlag.HIDDEN, converted(1).EditFlag)
    End Sub

    <Fact>
    Public Sub V40_Tracks_KeepTheFlagsTheirMoveCollectionTakes()
        ' One V4.0 track collection is reused, and its two flags are rewritten before each
        ' converter, so each call sees the pair set just before it. Each target gets flag names it
        ' defines, and each keeps the name.
        Dim tracks As D40.UserAuth.CTrackInfoCollection = T.Tracks40()
        tracks(0).EditFlag = D40.Common.CEnumDefine.EEditFlag.Added
        tracks(1).EditFlag = D40.Common.CEnumDefine.EEditFlag.Unchanged
        Dim v31 As D31.UserAuth.CTrackInfoCollection = L.V40toV31.UserAuth.CTrack.CreateCollection(tracks)
        Assert.Equal(D31.Common.CEnumDefine.EEditFlag.Added, v31(0).EditFlag)
        Assert.Equal(D31.Common.CEnumDefine.EEditFlag.Unchanged, v31(1).EditFlag)
        tracks(0).EditFlag = D40.Common.CEnumDefine.EEditFlag.Add
        tracks(1).EditFlag = D40.Common.CEnumDefine.EEditFlag.Modify
        Dim v32 As D32.UserAuth.CTrackInfoCollection = L.V40toV32.UserAuth.CTrack.CreateCollection(tracks)
        Assert.Equal(D32.Common.CEnumDefine.EEditFlag.Add, v32(0).EditFlag)
        Assert.Equal(D32.Common.CEnumDefine.EEditFlag.Modify, v32(1).EditFlag)
        ' V3.0 receives the Add and Modify pair set for V3.2, and only the first track is checked.
        Assert.Equal(D30.Common.CEnumDefine.EEditFlag.Add, L.V40toV30.UserAuth.CTrack.CreateCollection(tracks)(0).EditFlag)
        tracks(0).EditFlag = D40.Common.CEnumDefine.EEditFlag.Delete
        tracks(1).EditFlag = D40.Common.CEnumDefine.EEditFlag.Execute
        Dim v322 As D322.UserAuth.CTrackInfoCollection = L.V40toV322.UserAuth.CTrack.CreateCollection(tracks)
        Assert.Equal(D322.Common.CEnumDefine.EEditFlag.Delete, v322(0).EditFlag)
        Assert.Equal(D322.Common.CEnumDefine.EEditFlag.Execute, v322(1).EditFlag)
        ' The last pair feeds two targets: V3.4 is checked on eAdd at index 0, and V4.01 on Append
        ' at index 1.
        tracks(0).EditFlag = D40.Common.CEnumDefine.EEditFlag.eAdd
        tracks(1).EditFlag = D40.Common.CEnumDefine.EEditFlag.Append
        Assert.Equal(D34.Common.CEnumDefine.EEditFlag.eAdd, L.V40toV34.UserAuth.CTrack.CreateCollection(tracks)(0).EditFlag)
        Assert.Equal(DV401.Device.Common.CEnumDefine.EEditFlag.Append, L.V40toV401.UserAuth.CTrack.CreateCollection(tracks)(1).EditFlag)
    End Sub

    <Fact>
    Public Sub V322toV32_MoveCollection_FillsAddAndUpdateSlotsFromTheStartIndexThroughV40()
        ' Four destination slots are flagged Update, Add, Delete, Update. The assertions below
        ' show that only the Add and Update slots at or after the start index take converted
        ' entries.
        Dim dest As New D32.Address.CAbbrCollection
        For Each flag As D32.Common.CEnumDefine.EEditFlag In {D32.Common.CEnumDefine.EEditFlag.Update, D32.Common.CEnumDefine.EEditFlag.Add,
                                                               D32.Common.CEnumDefine.EEditFlag.Delete, D32.Common.CEnumDefine.EEditFlag.Update}
            dest.Add(New D32.Address.CAbbr With {.Name = "slot", .EditFlag = flag})
        Next
        Dim source As D322.Address.CAbbrCollection = T.Abbrs322()
        ' a flag that V4.0 keeps as All is neither new nor changed, and takes no slot
        source(0).EditFlag = D322.Common.CEnumDefine.EEditFlag.All
        ' carol copies alice's send mode so it converts like the others. Like the empty entry, it
        ' keeps its default flag, so both can take a slot.
        source.Add(New D322.Address.CAbbr With {.Name = "carol", .WhatIsMySendMode = source(0).WhatIsMySendMode})
        ' From start index 1, slot 1 (Add) takes the empty-named entry, slot 2 (Delete) is passed
        ' over and slot 3 (Update) takes carol. Slot 0 lies before the start and keeps its name,
        ' so 2 entries are moved.
        Assert.Equal(2, L.V322toV32.Address.CAbbr.MoveCollection(source, dest, 1))
        Assert.Equal({"slot", "", "slot", "carol"}, dest.Cast(Of D32.Address.CAbbr).Select(Function(a) a.Name).ToArray())
        ' a start index on the last entry leaves no room
        Assert.Equal(0, L.V322toV32.Address.CAbbr.MoveCollection(source, dest, 3))
    End Sub

End Class
