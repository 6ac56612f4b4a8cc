Imports Xunit
Imports L = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity
Imports D322 = DRADEVIO.bt.psa.v4.DataObjectV322.Device
Imports DV322 = DRADEVIO.bt.psa.v4.DataObjectV322
Imports D34 = DRADEVIO.bt.psa.v4.DataObjectV34.Device
Imports DV34 = DRADEVIO.bt.psa.v4.DataObjectV34
Imports D40 = DRADEVIO.bt.psa.v4.DataObjectV40.Device
Imports DV40 = DRADEVIO.bt.psa.v4.DataObjectV40
Imports D401 = DRADEVIO.bt.psa.v4.DataObjectV401.Device
Imports DV401 = DRADEVIO.bt.psa.v4.DataObjectV401

' One test per folder that converts between the V3.22, V3.4, V4.0 and V4.01 formats: each takes two
' address entries, two users and two tracks, one of each with an empty field.
Public Class V4toV4Tests

    ''' <summary>
    ''' Takes any version's address, user and track collections as Object, so member lookup happens
    ''' through late binding at run time. A member missing on one version fails when the test runs,
    ''' not when it compiles. CInt and CStr turn the late-bound results into types Assert.Equal can
    ''' compare.
    ''' </summary>
    Friend Shared Sub AssertConverted(abbrs As Object, users As Object, tracks As Object)
        Assert.Equal(2, CInt(abbrs.Count))
        Assert.Equal("alice", CStr(abbrs(0).Name))
        Assert.Equal("", CStr(abbrs(1).Name))
        ' The empty-named entry's number is no- because the builders join no- to the name. A
        ' converter that dropped or trimmed AbbrNo would fail here.
        Assert.Equal("no-", CStr(abbrs(1).AbbrNo))
        Assert.Equal("alice", CStr(users(0).AuthUserSetting.UserName))
        Assert.Equal("", CStr(users(1).AuthUserSetting.UserName))
        Assert.Equal("sales", CStr(tracks(0).TrackSetting.TrackName))
        Assert.Equal("", CStr(tracks(1).TrackSetting.TrackName))
    End Sub

    ''' <summary>
    ''' Each builder returns a new two-entry collection, alice then an empty name, so converters are
    ''' checked on a blank field as well as a filled one. The send mode is V3toV3Tests.OtherMode
    ''' cast to this version's own enum, so every source version starts from the same value.
    ''' </summary>
    Friend Shared Function Abbrs322() As D322.Address.CAbbrCollection
        Dim list As New D322.Address.CAbbrCollection
        For Each name As String In {"alice", ""}
            list.Add(New D322.Address.CAbbr With {.AbbrNo = "no-" & name, .Name = name, .WhatIsMySendMode = CType(V3toV3Tests.OtherMode, D322.Common.CEnumDefine.SendModeType)})
        Next
        Return list
    End Function

    ''' <summary>
    ''' The user name is set through AuthUserSetting straight after New, so a new CUserInfo must
    ''' already hold that setting.
    ''' </summary>
    Friend Shared Function Users322() As D322.UserAuth.CUserInfoCollection
        Dim list As New D322.UserAuth.CUserInfoCollection
        For Each name As String In {"alice", ""}
            Dim user As New D322.UserAuth.CUserInfo
            user.AuthUserSetting.UserName = name
            list.Add(user)
        Next
        Return list
    End Function

    ''' <summary>
    ''' Tracks follow the same pattern, named sales and empty, and are filled through TrackSetting,
    ''' which a new CTrackInfo must already hold.
    ''' </summary>
    Friend Shared Function Tracks322() As D322.UserAuth.CTrackInfoCollection
        Dim list As New D322.UserAuth.CTrackInfoCollection
        For Each name As String In {"sales", ""}
            Dim track As New D322.UserAuth.CTrackInfo
            track.TrackSetting.TrackName = name
            list.Add(track)
        Next
        Return list
    End Function

    ''' <summary>
    ''' The V3.4, V4.0 and V4.01 builders below repeat the V3.22 ones with each version's own types.
    ''' Every test therefore gets the same names and numbers, whatever its source format.
    ''' </summary>
    Friend Shared Function Abbrs34() As D34.Address.CAbbrCollection
        Dim list As New D34.Address.CAbbrCollection
        For Each name As String In {"alice", ""}
            list.Add(New D34.Address.CAbbr With {.AbbrNo = "no-" & name, .Name = name, .WhatIsMySendMode = CType(V3toV3Tests.OtherMode, D34.Common.CEnumDefine.SendModeType)})
        Next
        Return list
    End Function

    Friend Shared Function Users34() As D34.UserAuth.CUserInfoCollection
        Dim list As New D34.UserAuth.CUserInfoCollection
        For Each name As String In {"alice", ""}
            Dim user As New D34.UserAuth.CUserInfo
            user.AuthUserSetting.UserName = name
            list.Add(user)
        Next
        Return list
    End Function

    Friend Shared Function Tracks34() As D34.UserAuth.CTrackInfoCollection
        Dim list As New D34.UserAuth.CTrackInfoCollection
        For Each name As String In {"sales", ""}
            Dim track As New D34.UserAuth.CTrackInfo
            track.TrackSetting.TrackName = name
            list.Add(track)
        Next
        Return list
    End Function

    Friend Shared Function Abbrs40() As D40.Address.CAbbrCollection
        Dim list As New D40.Address.CAbbrCollection
        For Each name As String In {"alice", ""}
            list.Add(New D40.Address.CAbbr With {.AbbrNo = "no-" & name, .Name = name, .WhatIsMySendMode = CType(V3toV3Tests.OtherMode, D40.Common.CEnumDefine.SendModeType)})
        Next
        Return list
    End Function

    Friend Shared Function Users40() As D40.UserAuth.CUserInfoCollection
        Dim list As New D40.UserAuth.CUserInfoCollection
        For Each name As String In {"alice", ""}
            Dim user As New D40.UserAuth.CUserInfo
            user.AuthUserSetting.UserName = name
            list.Add(user)
        Next
        Return list
    End Function

    Friend Shared Function Tracks40() As D40.UserAuth.CTrackInfoCollection
        Dim list As New D40.UserAuth.CTrackInfoCollection
        For Each name As String In {"sales", ""}
            Dim track As New D40.UserAuth.CTrackInfo
            track.TrackSetting.TrackName = name
            list.Add(track)
        Next
        Return list
    End Function

    ''' <summary>
    ''' V4toV3Tests also uses these V4.01 builders, both directly and wrapped in device data.
    ''' </summary>
    Friend Shared Function Abbrs401() As D401.Address.CAbbrCollection
        Dim list As New D401.Address.CAbbrCollection
        For Each name As String In {"alice", ""}
            list.Add(New D401.Address.CAbbr With {.AbbrNo = "no-" & name, .Name = name, .WhatIsMySendMode = CType(V3toV3Tests.OtherMode, D401.Common.CEnumDefine.SendModeType)})
        Next
        Return list
    End Function

    Friend Shared Function Users401() As D401.UserAuth.CUserInfoCollection
        Dim list As New D401.UserAuth.CUserInfoCollection
        For Each name As String In {"alice", ""}
            Dim user As New D401.UserAuth.CUserInfo
            user.AuthUserSetting.UserName = name
            list.Add(user)
        Next
        Return list
    End Function

    Friend Shared Function Tracks401() As D401.UserAuth.CTrackInfoCollection
        Dim list As New D401.UserAuth.CTrackInfoCollection
        For Each name As String In {"sales", ""}
            Dim track As New D401.UserAuth.CTrackInfo
            track.TrackSetting.TrackName = name
            list.Add(track)
        Next
        Return list
    End Function

    <Fact>
    Public Sub V322toV34_ConvertsAddressBookUsersAndTracks()
        ' Besides the shared check, this test converts an authentication setting on its own.
        AssertConverted(L.V322toV34.Address.CAbbr.CreateCollection(Abbrs322()), L.V322toV34.UserAuth.CUser.CreateCollection(Users322()), L.V322toV34.UserAuth.CTrack.CreateCollection(Tracks322()))
        ' an NDS server over TCP/IP becomes the Nds entry of slot 1
        Dim auth As New D322.UserAuth.CAuthSetting
        auth.AuthMode.AuthType = "Server"
        auth.AuthMode.ServerSetting.ServerType = "NdsOverTcpIp"
        auth.AuthMode.ServerSetting.NdsTree = "tree"
        ' ConvertItem gets Nothing as its destination and its result is used directly, so in that
        ' case it creates the V3.4 setting itself.
        Dim setting34 = L.V322toV34.UserAuth.CAuthSetting.ConvertItem(auth, Nothing).AuthMode.ServerSetting
        ' DefaultServer is the text 1, while the NDS tree fills list index 0. The list holds 20
        ' entries, of which only the first is checked.
        Assert.Equal("1", setting34.DefaultServer)
        Assert.Equal("Nds", setting34.AuthenticationServerInfoList(0).ServerType)
        Assert.Equal("tree", setting34.AuthenticationServerInfoList(0).ServerName)
        Assert.Equal(20, setting34.AuthenticationServerInfoList.Count)
    End Sub

    <Fact>
    Public Sub V322toV40_ConvertsAddressBookUsersAndTracks()
        AssertConverted(L.V322toV40.Address.CAbbr.CreateCollection(Abbrs322()), L.V322toV40.UserAuth.CUser.CreateCollection(Users322()), L.V322toV40.UserAuth.CTrack.CreateCollection(Tracks322()))
    End Sub

    <Fact>
    Public Sub V322toV401_ConvertsAddressBookUsersAndTracks()
        AssertConverted(L.V322toV401.Address.CAbbr.CreateCollection(Abbrs322()), L.V322toV401.UserAuth.CUser.CreateCollection(Users322()), L.V322toV401.UserAuth.CTrack.CreateCollection(Tracks322()))
        ' The device data carries only addresses and users, and the track collection stays as a
        ' new CDeviceData leaves it. DataDataToV401 must still succeed with that.
        Dim data As New DV322.Device.CDeviceData
        data.Address.AbbrCollection = Abbrs322()
        data.Authentication.UserCollection = Users322()
        ' Only one field from each of the two set parts is checked after the device conversion;
        ' AssertConverted is not used on it.
        Dim data401 As DV401.Device.CDeviceData = L.V322toV401.CConvertDevice.DataDataToV401(data)
        Assert.Equal("alice", data401.Address.AbbrCollection(0).Name)
        Assert.Equal("", data401.Authentication.UserCollection(1).AuthUserSetting.UserName)
    End Sub

    <Fact>
    Public Sub V34toV322_ConvertsAddressBookUsersAndTracks()
        AssertConverted(L.V34toV322.Address.CAbbr.CreateCollection(Abbrs34()), L.V34toV322.UserAuth.CUser.CreateCollection(Users34()), L.V34toV322.UserAuth.CTrack.CreateCollection(Tracks34()))
    End Sub

    <Fact>
    Public Sub V34toV40_ConvertsAddressBookUsersAndTracks()
        AssertConverted(L.V34toV40.Address.CAbbr.CreateCollection(Abbrs34()), L.V34toV40.UserAuth.CUser.CreateCollection(Users34()), L.V34toV40.UserAuth.CTrack.CreateCollection(Tracks34()))
    End Sub

    <Fact>
    Public Sub V34toV401_ConvertsAddressBookUsersAndTracks()
        AssertConverted(L.V34toV401.Address.CAbbr.CreateCollection(Abbrs34()), L.V34toV401.UserAuth.CUser.CreateCollection(Users34()), L.V34toV401.UserAuth.CTrack.CreateCollection(Tracks34()))
        ' The same device check runs with V3.4 as the source.
        Dim data As New DV34.Device.CDeviceData
        data.Address.AbbrCollection = Abbrs34()
        data.Authentication.UserCollection = Users34()
        Dim data401 As DV401.Device.CDeviceData = L.V34toV401.CConvertDevice.DataDataToV401(data)
        Assert.Equal("alice", data401.Address.AbbrCollection(0).Name)
        Assert.Equal("", data401.Authentication.UserCollection(1).AuthUserSetting.UserName)
    End Sub

    <Fact>
    Public Sub V40toV322_ConvertsAddressBookUsersAndTracks()
        AssertConverted(L.V40toV322.Address.CAbbr.CreateCollection(Abbrs40()), L.V40toV322.UserAuth.CUser.CreateCollection(Users40()), L.V40toV322.UserAuth.CTrack.CreateCollection(Tracks40()))
    End Sub

    <Fact>
    Public Sub V40toV34_ConvertsAddressBookUsersAndTracks()
        AssertConverted(L.V40toV34.Address.CAbbr.CreateCollection(Abbrs40()), L.V40toV34.UserAuth.CUser.CreateCollection(Users40()), L.V40toV34.UserAuth.CTrack.CreateCollection(Tracks40()))
    End Sub

    <Fact>
    Public Sub V40toV401_ConvertsAddressBookUsersAndTracks()
        AssertConverted(L.V40toV401.Address.CAbbr.CreateCollection(Abbrs40()), L.V40toV401.UserAuth.CUser.CreateCollection(Users40()), L.V40toV401.UserAuth.CTrack.CreateCollection(Tracks40()))
        ' The same device check runs with V4.0 as the source.
        Dim data As New DV40.Device.CDeviceData
        data.Address.AbbrCollection = Abbrs40()
        data.Authentication.UserCollection = Users40()
        Dim data401 As DV401.Device.CDeviceData = L.V40toV401.CConvertDevice.DataDataToV401(data)
        Assert.Equal("alice", data401.Address.AbbrCollection(0).Name)
        Assert.Equal("", data401.Authentication.UserCollection(1).AuthUserSetting.UserName)
    End Sub

    <Fact>
    Public Sub V401toV322_ConvertsAddressBookUsersAndTracks()
        AssertConverted(L.V401toV322.Address.CAbbr.CreateCollection(Abbrs401()), L.V401toV322.UserAuth.CUser.CreateCollection(Users401()), L.V401toV322.UserAuth.CTrack.CreateCollection(Tracks401()))
    End Sub

    <Fact>
    Public Sub V401toV34_ConvertsAddressBookUsersAndTracks()
        AssertConverted(L.V401toV34.Address.CAbbr.CreateCollection(Abbrs401()), L.V401toV34.UserAuth.CUser.CreateCollection(Users401()), L.V401toV34.UserAuth.CTrack.CreateCollection(Tracks401()))
    End Sub


    <Fact>
    Public Sub V401toV40_ConvertsAddressBookGroupsProgramKeysUsersAndDeviceData()
        ' Checks every address part that the V4.01 device converter writes to V4.0: entries with
        ' their edit flags, groups with their member numbers, and program keys with theirs.
        Dim data As New DV401.Device.CDeviceData
        data.Address.AbbrCollection = Abbrs401()
        ' The empty-named entry is marked Delete. The result still holds it with that flag, so a
        ' deleted entry is carried over, not removed.
        data.Address.AbbrCollection(1).EditFlag = D401.Common.CEnumDefine.EEditFlag.Delete
        For Each name As String In {"team", ""}
            Dim group As New D401.Address.CGroupAbbr With {.GroupAbbrNo = "g-" & name, .Name = name}
            ' Each group lists alice's number, and the empty-named group again gets GroupAbbrNo
            ' g-.
            group.AbbrNoList.Add("no-alice")
            data.Address.GroupAbbrCollection.Add(group)
            data.Address.ProgramKeyCollection.Add(New D401.Address.CProgramKey With {.EditFlag = D401.Common.CEnumDefine.EEditFlag.Update})
        Next
        data.Authentication.UserCollection = Users401()
        Dim data40 As DV40.Device.CDeviceData = L.V401toV40.CConvertDevice.DataDataToV40(data)
        Assert.Equal("alice", data40.Address.AbbrCollection(0).Name)
        Assert.Equal("", data40.Address.AbbrCollection(1).Name)
        Assert.Equal(D40.Common.CEnumDefine.EEditFlag.Delete, data40.Address.AbbrCollection(1).EditFlag)
        Assert.Equal("team", data40.Address.GroupAbbrCollection(0).Name)
        Assert.Equal("g-", data40.Address.GroupAbbrCollection(1).GroupAbbrNo)
        Assert.Equal("no-alice", data40.Address.GroupAbbrCollection(1).AbbrNoList(0))
        Assert.Equal(D40.Common.CEnumDefine.EEditFlag.Update, data40.Address.ProgramKeyCollection(1).EditFlag)
        ' Users and tracks are also checked through the collection converters on new builder
        ' output, apart from the device data above.
        Dim users = L.V401toV40.UserAuth.CUser.CreateCollection(Users401())
        Assert.Equal("", users(1).AuthUserSetting.UserName)
        Dim tracks = L.V401toV40.UserAuth.CTrack.CreateCollection(Tracks401())
        Assert.Equal("sales", tracks(0).TrackSetting.TrackName)
    End Sub

    ''' <summary>
    ''' Each of the five V4.01 flags, set on the first address entry, must come out as the V4.0 flag
    ''' of the same name. The second entry keeps its default flag and is not checked.
    ''' </summary>
    <Theory>
    <InlineData(D401.Common.CEnumDefine.EEditFlag.Add, D40.Common.CEnumDefine.EEditFlag.Add)>
    <InlineData(D401.Common.CEnumDefine.EEditFlag.Nochange, D40.Common.CEnumDefine.EEditFlag.Nochange)>
    <InlineData(D401.Common.CEnumDefine.EEditFlag.Update, D40.Common.CEnumDefine.EEditFlag.Update)>
    <InlineData(D401.Common.CEnumDefine.EEditFlag.Delete, D40.Common.CEnumDefine.EEditFlag.Delete)>
    <InlineData(D401.Common.CEnumDefine.EEditFlag.ClearPassword, D40.Common.CEnumDefine.EEditFlag.ClearPassword)>
    Public Sub V401toV40_AddressBookKeepsEachEditFlag(flag As D401.Common.CEnumDefine.EEditFlag, expected As D40.Common.CEnumDefine.EEditFlag)
        Dim abbrs As D401.Address.CAbbrCollection = Abbrs401()
        abbrs(0).EditFlag = flag
        Assert.Equal(expected, L.V401toV40.Address.CAbbr.CreateCollection(abbrs)(0).EditFlag)
    End Sub

End Class
