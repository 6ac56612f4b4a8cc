Imports Xunit
Imports L = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity
Imports D30 = DRADEVIO.bt.psa.v3.DataObjectV30.Device

' One test per folder that converts V3 or V4 data down to V2.3 or V2.0: two address entries, two
' users and two tracks, one of each with an empty field, go through the folder's own converters and
' all of them arrive as V2 objects.
Public Class V3V4toV2Tests

    ''' <summary>
    ''' Each conversion test builds its source collections from the fixture helpers, which create
    ''' new objects on every call, so the three converters never share input objects and one test
    ''' cannot change another's data.
    ''' </summary>
    <Fact>
    Public Sub V30toV23_ConvertsAddressBookUsersAndTracks()
        ' The three converted collections go to one shared check in V2toV3V4Tests, so every test
        ' in this class applies the same expectation and only the converter folder and the source
        ' fixtures change.
        V2toV3V4Tests.AssertAllArrive(L.V30toV23.Address.CAbbr.CreateCollection(V3toV4Tests.Abbrs30()), L.V30toV23.UserAuth.CUser.CreateCollection(V3toV4Tests.Users30()), L.V30toV23.UserAuth.CTrack.CreateCollection(V3toV4Tests.Tracks30()))
    End Sub

    <Fact>
    Public Sub V30toV20_ConvertsAddressBookUsersAndTracks()
        V2toV3V4Tests.AssertAllArrive(L.V30toV20.Address.CAbbr.CreateCollection(V3toV4Tests.Abbrs30()), L.V30toV20.UserAuth.CUser.CreateCollection(V3toV4Tests.Users30()), L.V30toV20.UserAuth.CTrack.CreateCollection(V3toV4Tests.Tracks30()))
    End Sub

    <Fact>
    Public Sub V32toV23_ConvertsAddressBookUsersAndTracks()
        V2toV3V4Tests.AssertAllArrive(L.V32toV23.Address.CAbbr.CreateCollection(V3toV4Tests.Abbrs32()), L.V32toV23.UserAuth.CUser.CreateCollection(V3toV4Tests.Users32()), L.V32toV23.UserAuth.CTrack.CreateCollection(V3toV4Tests.Tracks32()))
    End Sub

    <Fact>
    Public Sub V32toV20_ConvertsAddressBookUsersAndTracks()
        V2toV3V4Tests.AssertAllArrive(L.V32toV20.Address.CAbbr.CreateCollection(V3toV4Tests.Abbrs32()), L.V32toV20.UserAuth.CUser.CreateCollection(V3toV4Tests.Users32()), L.V32toV20.UserAuth.CTrack.CreateCollection(V3toV4Tests.Tracks32()))
    End Sub

    <Fact>
    Public Sub V322toV23_ConvertsAddressBookUsersAndTracks()
        ' From V3.22 on, the source fixtures come from V4toV4Tests rather than V3toV4Tests.
        V2toV3V4Tests.AssertAllArrive(L.V322toV23.Address.CAbbr.CreateCollection(V4toV4Tests.Abbrs322()), L.V322toV23.UserAuth.CUser.CreateCollection(V4toV4Tests.Users322()), L.V322toV23.UserAuth.CTrack.CreateCollection(V4toV4Tests.Tracks322()))
    End Sub

    <Fact>
    Public Sub V322toV20_ConvertsAddressBookUsersAndTracks()
        V2toV3V4Tests.AssertAllArrive(L.V322toV20.Address.CAbbr.CreateCollection(V4toV4Tests.Abbrs322()), L.V322toV20.UserAuth.CUser.CreateCollection(V4toV4Tests.Users322()), L.V322toV20.UserAuth.CTrack.CreateCollection(V4toV4Tests.Tracks322()))
    End Sub

    <Fact>
    Public Sub V34toV23_ConvertsAddressBookUsersAndTracks()
        V2toV3V4Tests.AssertAllArrive(L.V34toV23.Address.CAbbr.CreateCollection(V4toV4Tests.Abbrs34()), L.V34toV23.UserAuth.CUser.CreateCollection(V4toV4Tests.Users34()), L.V34toV23.UserAuth.CTrack.CreateCollection(V4toV4Tests.Tracks34()))
    End Sub

    <Fact>
    Public Sub V34toV20_ConvertsAddressBookUsersAndTracks()
        V2toV3V4Tests.AssertAllArrive(L.V34toV20.Address.CAbbr.CreateCollection(V4toV4Tests.Abbrs34()), L.V34toV20.UserAuth.CUser.CreateCollection(V4toV4Tests.Users34()), L.V34toV20.UserAuth.CTrack.CreateCollection(V4toV4Tests.Tracks34()))
    End Sub

    <Fact>
    Public Sub V40toV23_ConvertsAddressBookUsersAndTracks()
        V2toV3V4Tests.AssertAllArrive(L.V40toV23.Address.CAbbr.CreateCollection(V4toV4Tests.Abbrs40()), L.V40toV23.UserAuth.CUser.CreateCollection(V4toV4Tests.Users40()), L.V40toV23.UserAuth.CTrack.CreateCollection(V4toV4Tests.Tracks40()))
    End Sub

    <Fact>
    Public Sub V40toV20_ConvertsAddressBookUsersAndTracks()
        V2toV3V4Tests.AssertAllArrive(L.V40toV20.Address.CAbbr.CreateCollection(V4toV4Tests.Abbrs40()), L.V40toV20.UserAuth.CUser.CreateCollection(V4toV4Tests.Users40()), L.V40toV20.UserAuth.CTrack.CreateCollection(V4toV4Tests.Tracks40()))
    End Sub

    <Fact>
    Public Sub V401toV23_ConvertsAddressBookUsersAndTracks()
        V2toV3V4Tests.AssertAllArrive(L.V401toV23.Address.CAbbr.CreateCollection(V4toV4Tests.Abbrs401()), L.V401toV23.UserAuth.CUser.CreateCollection(V4toV4Tests.Users401()), L.V401toV23.UserAuth.CTrack.CreateCollection(V4toV4Tests.Tracks401()))
    End Sub

    <Fact>
    Public Sub V401toV20_ConvertsAddressBookUsersAndTracks()
        V2toV3V4Tests.AssertAllArrive(L.V401toV20.Address.CAbbr.CreateCollection(V4toV4Tests.Abbrs401()), L.V401toV20.UserAuth.CUser.CreateCollection(V4toV4Tests.Users401()), L.V401toV20.UserAuth.CTrack.CreateCollection(V4toV4Tests.Tracks401()))
    End Sub

    ''' <summary>
    ''' Checks the V3.0-to-V2.3 edit-flag mapping member by member, by name, and then the result for
    ''' one value outside the list.
    ''' </summary>
    <Fact>
    Public Sub V30toV23_GetEditFlag_MapsEachFlagToItsNamesakeAndAnyOtherToZero()
        ' Enum.Parse throws if any of these seven names is missing from the V3.0 enum, so a
        ' renamed source member fails here rather than at the comparison.
        For Each name As String In {"Change", "NonEdit", "Renew", "AlreadyRegistration", "AsProvided", "RegistrationNew", "Refresh"}
            Dim flag = CType([Enum].Parse(GetType(D30.Common.CEnumDefine.EEditFlag), name), D30.Common.CEnumDefine.EEditFlag)
            ' Comparing the ToString text checks that the result member has the same name without
            ' the test naming the V2.3 enum type.
            Assert.Equal(name, L.V30toV23.Common.CCommon.GetEditFlag(flag).ToString())
        Next
        ' Visual Basic lets any integer be cast to an enum type, so 99 reaches the mapper as is,
        ' and the test expects the mapper to return the member whose value is 0.
        Assert.Equal(0, CInt(L.V30toV23.Common.CCommon.GetEditFlag(CType(99, D30.Common.CEnumDefine.EEditFlag))))
    End Sub

End Class
