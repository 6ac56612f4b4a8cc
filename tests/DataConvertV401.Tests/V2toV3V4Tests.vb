Imports System.Collections
Imports Xunit
Imports L = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity
Imports D20 = DRADEVIO.bt.psa.v2.DataObject.Device
Imports D23 = DRADEVIO.bt.psa.v2.DataObjectV23.Device
Imports D30 = DRADEVIO.bt.psa.v3.DataObjectV30.Device
Imports D401 = DRADEVIO.bt.psa.v4.DataObjectV401.Device

' One test per folder that converts V2.0 or V2.3 data up to a V3 or V4 version. The V2 objects
' hold only the members the library reads, so each test sends two address entries, two users and
' two tracks through the folder's own converters and checks that all of them arrive.
Public Class V2toV3V4Tests

    ''' <summary>
    ''' The generic constraint knows the type only as CollectionBase, which offers Add only through
    ''' IList, hence the casts. Both items are default-constructed, so each converter sees objects
    ''' holding nothing but constructor defaults.
    ''' </summary>
    Friend Shared Function Two(Of TList As {CollectionBase, New}, TItem As New)() As TList
        Dim list As New TList
        CType(list, IList).Add(New TItem)
        CType(list, IList).Add(New TItem)
        Return list
    End Function

    ''' <summary>
    ''' The six factories below fix each collection type to its item type for V2.0 and V2.3. Every
    ''' test therefore starts from two-item address, user and track lists.
    ''' </summary>
    Friend Shared Function Abbrs20() As D20.Address.CAbbrCollection
        Return Two(Of D20.Address.CAbbrCollection, D20.Address.CAbbr)()
    End Function

    Friend Shared Function Users20() As D20.UserAuth.CUserInfoCollection
        Return Two(Of D20.UserAuth.CUserInfoCollection, D20.UserAuth.CUserInfo)()
    End Function

    Friend Shared Function Tracks20() As D20.UserAuth.CTrackInfoCollection
        Return Two(Of D20.UserAuth.CTrackInfoCollection, D20.UserAuth.CTrackInfo)()
    End Function

    Friend Shared Function Abbrs23() As D23.Address.CAbbrCollection
        Return Two(Of D23.Address.CAbbrCollection, D23.Address.CAbbr)()
    End Function

    Friend Shared Function Users23() As D23.UserAuth.CUserInfoCollection
        Return Two(Of D23.UserAuth.CUserInfoCollection, D23.UserAuth.CUserInfo)()
    End Function

    Friend Shared Function Tracks23() As D23.UserAuth.CTrackInfoCollection
        Return Two(Of D23.UserAuth.CTrackInfoCollection, D23.UserAuth.CTrackInfo)()
    End Function

    ''' <summary>
    ''' Fails unless each collection holds exactly two items and none is Nothing. The 2 matches what
    ''' Two produces, so a converter that drops, duplicates or leaves an empty entry is caught.
    ''' </summary>
    Friend Shared Sub AssertAllArrive(ParamArray lists() As ICollection)
        For Each list As ICollection In lists
            Assert.Equal(2, list.Count)
            For Each item As Object In list
                Assert.NotNull(item)
            Next
        Next
    End Sub

    <Fact>
    Public Sub V23toV30_ConvertsAddressBookUsersTracksAndDeviceManagementInfo()
        Dim abbrs As D30.Address.CAbbrCollection = L.V23toV30.Address.CAbbr.CreateCollection(Abbrs23())
        AssertAllArrive(abbrs, L.V23toV30.UserAuth.CUser.CreateCollection(Users23()), L.V23toV30.UserAuth.CTrack.CreateCollection(Tracks23()))
        Dim info As DRADEVIO.bt.psa.v3.BackupV30.MfpData.DeviceManagement.CBackupDeviceManagementInfo = Nothing
        ' The destination starts as Nothing. ConvertItem is expected to create the V3.0 object,
        ' return it, and store that same instance in info, which the language allows only through
        ' a ByRef parameter.
        Dim created = L.V23toV30.DeviceManagement.CDeviceManagementInfo.ConvertItem(New DRADEVIO.bt.psa.v2.BackupV23.MfpData.DeviceManagement.CBackupDeviceManagementInfo, info)
        Assert.NotNull(created)
        Assert.Same(created, info)
    End Sub

    <Fact>
    Public Sub V20toV30_ConvertsAddressBookUsersTracksAndDeviceManagementInfo()
        AssertAllArrive(L.V20toV30.Address.CAbbr.CreateCollection(Abbrs20()), L.V20toV30.UserAuth.CUser.CreateCollection(Users20()), L.V20toV30.UserAuth.CTrack.CreateCollection(Tracks20()))
        Dim source As New DRADEVIO.bt.psa.v2.Backup.MfpData.DeviceManagement.CBackupDeviceManagementInfo
        Dim info As DRADEVIO.bt.psa.v3.BackupV30.MfpData.DeviceManagement.CBackupDeviceManagementInfo = Nothing
        Dim created = L.V20toV30.DeviceManagementInfo.CDeviceManagementInfo.ConvertItem(source, info)
        Assert.NotNull(created)
        Assert.Same(created, info)
        ' a given dest is the one returned
        Assert.Same(info, L.V20toV30.DeviceManagementInfo.CDeviceManagementInfo.ConvertItem(source, info))
    End Sub

    ''' <summary>
    ''' The folders below are checked only for their address, user and track collection converters.
    ''' Device-data conversion is not exercised for them.
    ''' </summary>
    <Fact>
    Public Sub V20toV32_ConvertsAddressBookUsersAndTracks()
        AssertAllArrive(L.V20toV32.Address.CAbbr.CreateCollection(Abbrs20()), L.V20toV32.UserAuth.CUser.CreateCollection(Users20()), L.V20toV32.UserAuth.CTrack.CreateCollection(Tracks20()))
    End Sub

    <Fact>
    Public Sub V20toV322_ConvertsAddressBookUsersAndTracks()
        AssertAllArrive(L.V20toV322.Address.CAbbr.CreateCollection(Abbrs20()), L.V20toV322.UserAuth.CUser.CreateCollection(Users20()), L.V20toV322.UserAuth.CTrack.CreateCollection(Tracks20()))
    End Sub

    <Fact>
    Public Sub V20toV34_ConvertsAddressBookUsersAndTracks()
        AssertAllArrive(L.V20toV34.Address.CAbbr.CreateCollection(Abbrs20()), L.V20toV34.UserAuth.CUser.CreateCollection(Users20()), L.V20toV34.UserAuth.CTrack.CreateCollection(Tracks20()))
    End Sub

    <Fact>
    Public Sub V20toV40_ConvertsAddressBookUsersAndTracks()
        AssertAllArrive(L.V20toV40.Address.CAbbr.CreateCollection(Abbrs20()), L.V20toV40.UserAuth.CUser.CreateCollection(Users20()), L.V20toV40.UserAuth.CTrack.CreateCollection(Tracks20()))
    End Sub

    <Fact>
    Public Sub V20toV401_ConvertsAddressBookUsersTracksAndDeviceData()
        Dim users As D20.UserAuth.CUserInfoCollection = Users20()
        ' This line relies on a new V2.0 user already having AuthUserSetting.FunctionLimit
        ' objects; otherwise it would throw before any conversion. The value stays a string, and
        ' the newer limits are compared as strings too.
        users(0).AuthUserSetting.FunctionLimit.IsEnableOther = "True"
        Dim converted As D401.UserAuth.CUserInfoCollection = L.V20toV401.UserAuth.CUser.CreateCollection(users)
        AssertAllArrive(L.V20toV401.Address.CAbbr.CreateCollection(Abbrs20()), converted, L.V20toV401.UserAuth.CTrack.CreateCollection(Tracks20()))
        ' the single V2.0 limit IsEnableOther is the source of both newer limits
        Dim one As D401.UserAuth.CUserInfo = L.V20toV401.UserAuth.CUser.ConvertItem(users(0), Nothing)
        Assert.Equal("True", one.AuthUserSetting.FunctionLimit.IsEnableAddressManualInput)
        Assert.Equal("True", one.AuthUserSetting.FunctionLimit.IsEnableScanToUsb)
        ' Even a default-constructed V2.0 device yields non-null Address and Authentication
        ' sections. Callers can therefore reach into them without checking for Nothing.
        Dim data As D401.CDeviceData = L.V20toV401.CConvertDevice.DataDataToV401(New D20.CDeviceData)
        Assert.NotNull(data.Address)
        Assert.NotNull(data.Authentication)
    End Sub

    <Fact>
    Public Sub V23toV32_ConvertsAddressBookUsersAndTracks()
        AssertAllArrive(L.V23toV32.Address.CAbbr.CreateCollection(Abbrs23()), L.V23toV32.UserAuth.CUser.CreateCollection(Users23()), L.V23toV32.UserAuth.CTrack.CreateCollection(Tracks23()))
    End Sub

    <Fact>
    Public Sub V23toV322_ConvertsAddressBookUsersAndTracks()
        AssertAllArrive(L.V23toV322.Address.CAbbr.CreateCollection(Abbrs23()), L.V23toV322.UserAuth.CUser.CreateCollection(Users23()), L.V23toV322.UserAuth.CTrack.CreateCollection(Tracks23()))
    End Sub

    <Fact>
    Public Sub V23toV34_ConvertsAddressBookUsersAndTracks()
        AssertAllArrive(L.V23toV34.Address.CAbbr.CreateCollection(Abbrs23()), L.V23toV34.UserAuth.CUser.CreateCollection(Users23()), L.V23toV34.UserAuth.CTrack.CreateCollection(Tracks23()))
    End Sub

    <Fact>
    Public Sub V23toV40_ConvertsAddressBookUsersAndTracks()
        AssertAllArrive(L.V23toV40.Address.CAbbr.CreateCollection(Abbrs23()), L.V23toV40.UserAuth.CUser.CreateCollection(Users23()), L.V23toV40.UserAuth.CTrack.CreateCollection(Tracks23()))
    End Sub

    <Fact>
    Public Sub V23toV401_ConvertsAddressBookUsersTracksAndDeviceData()
        AssertAllArrive(L.V23toV401.Address.CAbbr.CreateCollection(Abbrs23()), L.V23toV401.UserAuth.CUser.CreateCollection(Users23()), L.V23toV401.UserAuth.CTrack.CreateCollection(Tracks23()))
        ' The V2.3 device converter is held to the same rule: its Address and Authentication must
        ' exist after converting a default source.
        Dim data As D401.CDeviceData = L.V23toV401.CConvertDevice.DataDataToV401(New D23.CDeviceData)
        Assert.NotNull(data.Address)
        Assert.NotNull(data.Authentication)
    End Sub

    <Fact>
    Public Sub V20_GetEditFlag_MapsEachFlagToItsNamesakeAndAnyOtherToZero()
        ' Each row pairs seven V2.0 flag names with one folder's GetEditFlag. The Func returns
        ' Object so that converters producing different enum types can share the dictionary.
        Dim folders As New Dictionary(Of String(), Func(Of D20.Common.CEnumDefine.EEditFlag, Object)) From {
            {{"Change", "NonEdit", "Renew", "AlreadyRegistration", "AsProvided", "RegistrationNew", "Refresh"}, Function(f) L.V20toV30.Common.CCommon.GetEditFlag(f)},
            {{"New", "Nothing", "Modified", "NewModified", "Deleted", "NewDeleted", "ModifiedDeleted"}, Function(f) L.V20toV32.Common.CCommon.GetEditFlag(f)},
            {{"EnableCurrentScreen", "DisableAll", "DisableCurrentScreen", "DisableTopScreen", "Hide", "ShowWithoutGray", "Gray"}, Function(f) L.V20toV322.Common.CCommon.GetEditFlag(f)},
            {{"None", "Add", "Replace", "Remove", "Import", "Export", "Test"}, Function(f) L.V20toV34.Common.CCommon.GetEditFlag(f)},
            {{"Delete", "Nochange", "Move", "New_", "Update", "Requested", "Arrival"}, Function(f) L.V20toV40.Common.CCommon.GetEditFlag(f)},
            {{"eAdd", "eNone", "eModify", "eDelete", "eGroupDelete", "eRegister", "eRename"}, Function(f) L.V20toV401.Common.CCommon.GetEditFlag(f)}}
        For Each folder In folders
            For Each name As String In folder.Key
                ' Parsing ignores case, and so does the comparison below. Each folder's target
                ' enum must therefore have a member whose name matches the source flag apart from
                ' case.
                Dim flag = CType([Enum].Parse(GetType(D20.Common.CEnumDefine.EEditFlag), name, True), D20.Common.CEnumDefine.EEditFlag)
                Assert.Equal(name, folder.Value(flag).ToString(), ignoreCase:=True)
            Next
            ' The test expects 99 to map to 0. CInt compares the raw number, so the check works
            ' whatever enum type the folder returns.
            Assert.Equal(0, CInt(folder.Value(CType(99, D20.Common.CEnumDefine.EEditFlag))))
        Next
    End Sub

End Class
