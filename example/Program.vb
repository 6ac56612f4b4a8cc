Imports D30 = DRADEVIO.bt.psa.v3.DataObjectV30.Device
Imports D32 = DRADEVIO.bt.psa.v3.DataObjectV32.Device
Imports L = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity

' Builds a small V3.0 address book and user list, converts them to V3.2 and prints the result.
Module Program

    ''' <summary>
    ''' Main converts two V3.0 collections through the shared CreateCollection methods of the
    ''' V30toV32 converter and prints each result, so the printed counts show how many entries each
    ''' converter returned.
    ''' </summary>
    Sub Main()
        ' A send mode that V3.2 keeps: none of WsScan, WpsPrint and MsPrint.
        Dim kept As D30.Common.CEnumDefine.SendModeType = CType(99, D30.Common.CEnumDefine.SendModeType)
        Dim abbrs As New D30.Address.CAbbrCollection
        abbrs.Add(NewAbbr("1", "Sales desk", "sales@example.test", kept))
        ' The second entry keeps the same send mode but has an empty name, which the output line
        ' prints as ''.
        abbrs.Add(NewAbbr("2", "", "nobody@example.test", kept))
        ' Only the send mode differs from the first two entries, so any difference in its output
        ' line comes from that mode.
        abbrs.Add(NewAbbr("3", "Scanner", "scan@example.test", D30.Common.CEnumDefine.SendModeType.WsScan))

        Dim users As New D30.UserAuth.CUserInfoCollection
        ' Counts are passed as text, for example "120", and stored in the single Total counter
        ' that NewUser creates.
        users.Add(NewUser("1", "alice", "120"))
        users.Add(NewUser("2", "bob", "45"))

        Dim abbrs32 As D32.Address.CAbbrCollection = L.V30toV32.Address.CAbbr.CreateCollection(abbrs)
        Console.WriteLine("Address book: {0} of {1} entries converted to V3.2", abbrs32.Count, abbrs.Count)
        For Each abbr As D32.Address.CAbbr In abbrs32
            Console.WriteLine("  AbbrNo={0} Name='{1}' ToInfo={2} UseReferLicence={3} EditFlag={4}",
                              abbr.AbbrNo, abbr.Name, abbr.SendConfiguration.AddressInfo.EmailMode.ToInfo,
                              abbr.ReferLicence.UseReferLicence, abbr.EditFlag)
        Next

        Dim users32 As D32.UserAuth.CUserInfoCollection = L.V30toV32.UserAuth.CUser.CreateCollection(users)
        Console.WriteLine("Users: {0} converted to V3.2", users32.Count)
        For Each user As D32.UserAuth.CUserInfo In users32
            ' TotalCounterList(0) needs at least one counter in each converted user; an empty list
            ' would throw here.
            Console.WriteLine("  AuthNo={0} UserName={1} TotalCount={2} ReferGroups={3}",
                              user.AuthUserSetting.AuthNo, user.AuthUserSetting.UserName,
                              user.AuthCounter.TotalCounterList(0).Count,
                              user.AuthUserSetting.ReferLicence.ReferGroupSetting.ReferGroupList.Count)
        Next
    End Sub

    Private Function NewAbbr(no As String, name As String, mail As String, mode As D30.Common.CEnumDefine.SendModeType) As D30.Address.CAbbr
        Dim abbr As New D30.Address.CAbbr With {.AbbrNo = no, .Name = name, .WhatIsMySendMode = mode,
                                                 .EditFlag = D30.Common.CEnumDefine.EEditFlag.Add}
        ' The address is written into the nested EmailMode object in place, which relies on a new
        ' CAbbr already holding SendConfiguration and its children.
        abbr.SendConfiguration.AddressInfo.EmailMode.ToInfo = mail
        Return abbr
    End Function

    Private Function NewUser(no As String, name As String, total As String) As D30.UserAuth.CUserInfo
        Dim user As New D30.UserAuth.CUserInfo
        user.AuthUserSetting.AuthNo = no
        user.AuthUserSetting.UserName = name
        ' Exactly one counter is added, so it is the entry at index 0 of the input list.
        user.AuthCounter.TotalCounterList.Add(New D30.UserAuth.Parameter.CTypeCounter With {.CounterType = "Total", .Count = total})
        Return user
    End Function

End Module
