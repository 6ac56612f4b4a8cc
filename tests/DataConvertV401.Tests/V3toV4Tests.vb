Imports Xunit
Imports D30 = DRADEVIO.bt.psa.v3.DataObjectV30.Device
Imports D31 = DRADEVIO.bt.psa.v3.DataObjectV31.Device
Imports D32 = DRADEVIO.bt.psa.v3.DataObjectV32.Device
Imports L = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity
Imports DV30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports DV31 = DRADEVIO.bt.psa.v3.DataObjectV31
Imports DV32 = DRADEVIO.bt.psa.v3.DataObjectV32
Imports DV401 = DRADEVIO.bt.psa.v4.DataObjectV401

' One test per folder that converts V3.0, V3.1 or V3.2 data to V3.22, V3.4, V4.0 or V4.01: each
' takes two address entries, two users and two tracks, one of each with an empty field.
Public Class V3toV4Tests

    ''' <summary>
    ''' These source fixtures are shared with V3V4toV2Tests: AbbrNo is "no-" plus the name, giving
    ''' "no-alice" and "no-", and the send mode is OtherMode, so no send-mode filter drops either
    ''' entry.
    ''' </summary>
    Friend Shared Function Abbrs30() As D30.Address.CAbbrCollection
        Dim list As New D30.Address.CAbbrCollection
        For Each name As String In {"alice", ""}
            list.Add(New D30.Address.CAbbr With {.AbbrNo = "no-" & name, .Name = name, .WhatIsMySendMode = CType(V3toV3Tests.OtherMode, D30.Common.CEnumDefine.SendModeType)})
        Next
        Return list
    End Function

    ''' <summary>
    ''' Two V3.0 users, "alice" and one with an empty name, created new on every call.
    ''' </summary>
    Friend Shared Function Users30() As D30.UserAuth.CUserInfoCollection
        Dim list As New D30.UserAuth.CUserInfoCollection
        For Each name As String In {"alice", ""}
            Dim user As New D30.UserAuth.CUserInfo
            user.AuthUserSetting.UserName = name
            list.Add(user)
        Next
        Return list
    End Function

    ''' <summary>
    ''' Tracks "sales" and an empty name; only TrackName is set.
    ''' </summary>
    Friend Shared Function Tracks30() As D30.UserAuth.CTrackInfoCollection
        Dim list As New D30.UserAuth.CTrackInfoCollection
        For Each name As String In {"sales", ""}
            Dim track As New D30.UserAuth.CTrackInfo
            track.TrackSetting.TrackName = name
            list.Add(track)
        Next
        Return list
    End Function

    ''' <summary>
    ''' The V3.1 and V3.2 fixtures repeat the V3.0 data with their own types, so every source
    ''' version feeds the same values to the shared checks.
    ''' </summary>
    Friend Shared Function Abbrs31() As D31.Address.CAbbrCollection
        Dim list As New D31.Address.CAbbrCollection
        For Each name As String In {"alice", ""}
            list.Add(New D31.Address.CAbbr With {.AbbrNo = "no-" & name, .Name = name, .WhatIsMySendMode = CType(V3toV3Tests.OtherMode, D31.Common.CEnumDefine.SendModeType)})
        Next
        Return list
    End Function

    Friend Shared Function Users31() As D31.UserAuth.CUserInfoCollection
        Dim list As New D31.UserAuth.CUserInfoCollection
        For Each name As String In {"alice", ""}
            Dim user As New D31.UserAuth.CUserInfo
            user.AuthUserSetting.UserName = name
            list.Add(user)
        Next
        Return list
    End Function

    Friend Shared Function Tracks31() As D31.UserAuth.CTrackInfoCollection
        Dim list As New D31.UserAuth.CTrackInfoCollection
        For Each name As String In {"sales", ""}
            Dim track As New D31.UserAuth.CTrackInfo
            track.TrackSetting.TrackName = name
            list.Add(track)
        Next
        Return list
    End Function

    Friend Shared Function Abbrs32() As D32.Address.CAbbrCollection
        Dim list As New D32.Address.CAbbrCollection
        For Each name As String In {"alice", ""}
            list.Add(New D32.Address.CAbbr With {.AbbrNo = "no-" & name, .Name = name, .WhatIsMySendMode = CType(V3toV3Tests.OtherMode, D32.Common.CEnumDefine.SendModeType)})
        Next
        Return list
    End Function

    Friend Shared Function Users32() As D32.UserAuth.CUserInfoCollection
        Dim list As New D32.UserAuth.CUserInfoCollection
        For Each name As String In {"alice", ""}
            Dim user As New D32.UserAuth.CUserInfo
            user.AuthUserSetting.UserName = name
            list.Add(user)
        Next
        Return list
    End Function

    Friend Shared Function Tracks32() As D32.UserAuth.CTrackInfoCollection
        Dim list As New D32.UserAuth.CTrackInfoCollection
        For Each name As String In {"sales", ""}
            Dim track As New D32.UserAuth.CTrackInfo
            track.TrackSetting.TrackName = name
            list.Add(track)
        Next
        Return list
    End Function

    <Fact>
    Public Sub V30toV322_ConvertsAddressBookUsersAndTracks()
        ' AssertConverted in V4toV4Tests applies one check to the three converted collections for
        ' every target format.
        V4toV4Tests.AssertConverted(L.V30toV322.Address.CAbbr.CreateCollection(Abbrs30()), L.V30toV322.UserAuth.CUser.CreateCollection(Users30()), L.V30toV322.UserAuth.CTrack.CreateCollection(Tracks30()))
    End Sub

    <Fact>
    Public Sub V30toV34_ConvertsAddressBookUsersAndTracks()
        V4toV4Tests.AssertConverted(L.V30toV34.Address.CAbbr.CreateCollection(Abbrs30()), L.V30toV34.UserAuth.CUser.CreateCollection(Users30()), L.V30toV34.UserAuth.CTrack.CreateCollection(Tracks30()))
    End Sub

    <Fact>
    Public Sub V30toV40_ConvertsAddressBookUsersAndTracks()
        V4toV4Tests.AssertConverted(L.V30toV40.Address.CAbbr.CreateCollection(Abbrs30()), L.V30toV40.UserAuth.CUser.CreateCollection(Users30()), L.V30toV40.UserAuth.CTrack.CreateCollection(Tracks30()))
        ' whole device data: the V3.0 on/off text flags "1" and "0" arrive as V4.0 Booleans
        Dim data As New DV30.Device.CDeviceData
        data.Address.AbbrCollection = Abbrs30()
        ' Both flags are set as text: "1" must read as True and "0" as False after conversion.
        data.Authentication.AuthSetting.AuthMode.IsListOn = "1"
        data.Authentication.AuthSetting.CommonMode.IsNoAuthPrintOn = "0"
        ' DataDataToV40 converts the whole device object, and the first Name check shows that the
        ' address book comes through with it.
        Dim data40 = L.V30toV40.CConvertDevice.DataDataToV40(data)
        Assert.Equal("alice", data40.Address.AbbrCollection(0).Name)
        Assert.True(data40.Authentication.AuthSetting.AuthMode.IsListOn)
        Assert.False(data40.Authentication.AuthSetting.CommonMode.IsNoAuthPrintOn)
    End Sub

    <Fact>
    Public Sub V30toV401_ConvertsAddressBookUsersAndTracks()
        V4toV4Tests.AssertConverted(L.V30toV401.Address.CAbbr.CreateCollection(Abbrs30()), L.V30toV401.UserAuth.CUser.CreateCollection(Users30()), L.V30toV401.UserAuth.CTrack.CreateCollection(Tracks30()))
        ' Whole-device V3.0 to V4.01 with both the address book and the users filled in.
        Dim data As New DV30.Device.CDeviceData
        data.Address.AbbrCollection = Abbrs30()
        data.Authentication.UserCollection = Users30()
        Dim data401 As DV401.Device.CDeviceData = L.V30toV401.CConvertDevice.DataDataToV401(data)
        Assert.Equal("alice", data401.Address.AbbrCollection(0).Name)
        ' Position 1 is the empty-name user from Users30, carried into the V4.01 authentication
        ' section.
        Assert.Equal("", data401.Authentication.UserCollection(1).AuthUserSetting.UserName)
        ' without Authentication the new object keeps its default
        data.Authentication = Nothing
        ' The same data object is reused, so its address book is still set; only the missing
        ' section falls back to an empty user list.
        Assert.Equal(0, L.V30toV401.CConvertDevice.DataDataToV401(data).Authentication.UserCollection.Count)
        ' a user without AuthUserSetting converts
        Assert.NotNull(L.V30toV401.UserAuth.CUser.ConvertItem(New D30.UserAuth.CUserInfo With {.AuthUserSetting = Nothing}, Nothing))
        ' Active Directory with 18 domains fills the server list up to slot 20; empty Entry text is False
        Dim auth As New D30.UserAuth.CAuthSetting
        ' Server authentication of the directory type is needed for the domain list below to reach
        ' the server list.
        auth.AuthMode.AuthType = "Server"
        auth.AuthMode.ServerSetting.ServerType = "ActiveDirectory"
        For i As Integer = 1 To 18
            ' Domains get indexes "1" to "18"; only domain 1 has empty Entry text, and every other
            ' domain has "1".
            auth.AuthMode.ServerSetting.ActiveDirectoryDomainInfoList.Add(New D30.UserAuth.Parameter.CActiveDirectoryDomainInfo With {.Index = CStr(i), .Entry = If(i = 1, "", "1")})
        Next
        Dim servers = L.V30toV401.UserAuth.CAuthSetting.ConvertItem(auth, Nothing).AuthMode.ServerSetting.AuthenticationServerInfoList
        ' 18 domains go in and 20 entries come out, so the converted list is padded to a fixed
        ' length of 20.
        Assert.Equal(20, servers.Count)
        ' Index is text, and the last of the 20 positions is "20", so indexes count from 1.
        Assert.Equal("20", servers(19).Index)
        ' Position 1 must read False and position 2 True, while domain 1 is the only domain with
        ' empty Entry text.
        Assert.False(servers(1).IsEntryInfo)
        Assert.True(servers(2).IsEntryInfo)
    End Sub

    ''' <summary>
    ''' The V3.1 tests pair the V3.1 fixtures with each newer target's converter folder.
    ''' </summary>
    <Fact>
    Public Sub V31toV322_ConvertsAddressBookUsersAndTracks()
        V4toV4Tests.AssertConverted(L.V31toV322.Address.CAbbr.CreateCollection(Abbrs31()), L.V31toV322.UserAuth.CUser.CreateCollection(Users31()), L.V31toV322.UserAuth.CTrack.CreateCollection(Tracks31()))
    End Sub

    <Fact>
    Public Sub V31toV34_ConvertsAddressBookUsersAndTracks()
        V4toV4Tests.AssertConverted(L.V31toV34.Address.CAbbr.CreateCollection(Abbrs31()), L.V31toV34.UserAuth.CUser.CreateCollection(Users31()), L.V31toV34.UserAuth.CTrack.CreateCollection(Tracks31()))
    End Sub

    <Fact>
    Public Sub V31toV40_ConvertsAddressBookUsersAndTracks()
        V4toV4Tests.AssertConverted(L.V31toV40.Address.CAbbr.CreateCollection(Abbrs31()), L.V31toV40.UserAuth.CUser.CreateCollection(Users31()), L.V31toV40.UserAuth.CTrack.CreateCollection(Tracks31()))
    End Sub

    <Fact>
    Public Sub V31toV401_ConvertsAddressBookUsersAndTracks()
        V4toV4Tests.AssertConverted(L.V31toV401.Address.CAbbr.CreateCollection(Abbrs31()), L.V31toV401.UserAuth.CUser.CreateCollection(Users31()), L.V31toV401.UserAuth.CTrack.CreateCollection(Tracks31()))
        ' The whole-device check repeats for V3.1, including the empty-name user at position 1.
        Dim data As New DV31.Device.CDeviceData
        data.Address.AbbrCollection = Abbrs31()
        data.Authentication.UserCollection = Users31()
        Dim data401 As DV401.Device.CDeviceData = L.V31toV401.CConvertDevice.DataDataToV401(data)
        Assert.Equal("alice", data401.Address.AbbrCollection(0).Name)
        Assert.Equal("", data401.Authentication.UserCollection(1).AuthUserSetting.UserName)
        ' without Authentication the new object keeps its default
        data.Authentication = Nothing
        ' As with V3.0, a V3.1 device without an authentication section must convert with an empty
        ' user list.
        Assert.Equal(0, L.V31toV401.CConvertDevice.DataDataToV401(data).Authentication.UserCollection.Count)
    End Sub

    <Fact>
    Public Sub V32toV322_ConvertsAddressBookUsersAndTracks()
        V4toV4Tests.AssertConverted(L.V32toV322.Address.CAbbr.CreateCollection(Abbrs32()), L.V32toV322.UserAuth.CUser.CreateCollection(Users32()), L.V32toV322.UserAuth.CTrack.CreateCollection(Tracks32()))
    End Sub

    <Fact>
    Public Sub V32toV34_ConvertsAddressBookUsersAndTracks()
        V4toV4Tests.AssertConverted(L.V32toV34.Address.CAbbr.CreateCollection(Abbrs32()), L.V32toV34.UserAuth.CUser.CreateCollection(Users32()), L.V32toV34.UserAuth.CTrack.CreateCollection(Tracks32()))
    End Sub

    <Fact>
    Public Sub V32toV40_ConvertsAddressBookUsersAndTracks()
        V4toV4Tests.AssertConverted(L.V32toV40.Address.CAbbr.CreateCollection(Abbrs32()), L.V32toV40.UserAuth.CUser.CreateCollection(Users32()), L.V32toV40.UserAuth.CTrack.CreateCollection(Tracks32()))
    End Sub

    <Fact>
    Public Sub V32toV401_ConvertsAddressBookUsersAndTracks()
        V4toV4Tests.AssertConverted(L.V32toV401.Address.CAbbr.CreateCollection(Abbrs32()), L.V32toV401.UserAuth.CUser.CreateCollection(Users32()), L.V32toV401.UserAuth.CTrack.CreateCollection(Tracks32()))
        ' The whole-device check repeats for V3.2 with the V3.2 fixtures.
        Dim data As New DV32.Device.CDeviceData
        data.Address.AbbrCollection = Abbrs32()
        data.Authentication.UserCollection = Users32()
        Dim data401 As DV401.Device.CDeviceData = L.V32toV401.CConvertDevice.DataDataToV401(data)
        Assert.Equal("alice", data401.Address.AbbrCollection(0).Name)
        Assert.Equal("", data401.Authentication.UserCollection(1).AuthUserSetting.UserName)
        ' without Authentication the new object keeps its default
        data.Authentication = Nothing
        ' A V3.2 device without an authentication section must also convert, giving an empty user
        ' list.
        Assert.Equal(0, L.V32toV401.CConvertDevice.DataDataToV401(data).Authentication.UserCollection.Count)
    End Sub

End Class
