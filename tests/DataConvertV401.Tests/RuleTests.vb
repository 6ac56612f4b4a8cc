Imports Xunit
Imports D30 = DRADEVIO.bt.psa.v3.DataObjectV30.Device
Imports D32 = DRADEVIO.bt.psa.v3.DataObjectV32.Device
Imports L = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity

' The rules that the conversion jobs rest on.
Public Class RuleTests

    ''' <summary>
    ''' Casts a raw integer to the V3.0 send-mode enum without checking that it names a member. The
    ''' tests use it to pass the integer V3toV3Tests.OtherMode where the enum type is required.
    ''' </summary>
    Private Shared Function Mode30(mode As Integer) As D30.Common.CEnumDefine.SendModeType
        Return CType(mode, D30.Common.CEnumDefine.SendModeType)
    End Function

    ''' <summary>
    ''' Each send mode in the InlineData rows is paired with one OtherMode entry. The test expects
    ''' CreateCollection to return only the OtherMode entry, at index 0. So entries with these modes
    ''' are left out rather than converted, and the entries that are kept stay in front.
    ''' </summary>
    <Theory>
    <InlineData(D30.Common.CEnumDefine.SendModeType.WsScan)>
    <InlineData(D30.Common.CEnumDefine.SendModeType.WpsPrint)>
    <InlineData(D30.Common.CEnumDefine.SendModeType.MsPrint)>
    Public Sub V30toV32_CreateCollection_DropsSendModesThatV32DoesNotKeep(mode As D30.Common.CEnumDefine.SendModeType)
        Dim abbrs As New D30.Address.CAbbrCollection
        abbrs.Add(V3toV3Tests.Abbr30("1", "kept", Mode30(V3toV3Tests.OtherMode)))
        abbrs.Add(V3toV3Tests.Abbr30("2", "dropped", mode))
        Dim result As D32.Address.CAbbrCollection = L.V30toV32.Address.CAbbr.CreateCollection(abbrs)
        Assert.Equal(1, result.Count)
        Assert.Equal("kept", result(0).Name)
    End Sub

    ''' <summary>
    ''' Builds a V3.2 destination with one entry named "slot" per flag, in argument order. A test
    ''' can then see which positions MoveCollection wrote, because their names change from "slot".
    ''' </summary>
    Private Shared Function Slots(ParamArray flags() As D32.Common.CEnumDefine.EEditFlag) As D32.Address.CAbbrCollection
        Dim list As New D32.Address.CAbbrCollection
        For Each flag As D32.Common.CEnumDefine.EEditFlag In flags
            list.Add(New D32.Address.CAbbr With {.Name = "slot", .EditFlag = flag})
        Next
        Return list
    End Function

    ''' <summary>
    ''' Builds V3.0 entries whose first two values are both the given name, each flagged eChange.
    ''' These are the entries MoveCollection is expected to carry into free slots.
    ''' </summary>
    Private Shared Function Changed30(ParamArray names() As String) As D30.Address.CAbbrCollection
        Dim list As New D30.Address.CAbbrCollection
        For Each name As String In names
            Dim abbr As D30.Address.CAbbr = V3toV3Tests.Abbr30(name, name, Mode30(V3toV3Tests.OtherMode))
            abbr.EditFlag = D30.Common.CEnumDefine.EEditFlag.eChange
            list.Add(abbr)
        Next
        Return list
    End Function

    <Fact>
    Public Sub V30toV32_MoveCollection_FillsOnlyMoveAndNoChangeSlotsFromTheStartIndex()
        ' Slot flags by index are 0 eNoChange, 1 Add, 2 eMove, 3 eNoChange and 4 Delete. With a
        ' start index of 1, index 0 is skipped even though it is eNoChange, and index 1 (Add) is
        ' passed over. "a" goes to 2 and "b" goes to 3, while 4 (Delete) stays "slot". That gives
        ' 2 filled.
        Dim dest As D32.Address.CAbbrCollection = Slots(D32.Common.CEnumDefine.EEditFlag.eNoChange,
                                                         D32.Common.CEnumDefine.EEditFlag.Add,
                                                         D32.Common.CEnumDefine.EEditFlag.eMove,
                                                         D32.Common.CEnumDefine.EEditFlag.eNoChange,
                                                         D32.Common.CEnumDefine.EEditFlag.Delete)
        Dim source As D30.Address.CAbbrCollection = Changed30("a", "b")
        ' an unchanged entry takes no slot
        source.Add(V3toV3Tests.Abbr30("c", "c", Mode30(V3toV3Tests.OtherMode)))
        ' The flag is set explicitly so that "c" counts as unchanged and must not take index 4 or
        ' any other slot.
        source(2).EditFlag = D30.Common.CEnumDefine.EEditFlag.NoEdit
        Dim filled As Integer = L.V30toV32.Address.CAbbr.MoveCollection(source, dest, 1)
        Assert.Equal(2, filled)
        Assert.Equal({"slot", "slot", "a", "b", "slot"}, dest.Cast(Of D32.Address.CAbbr).Select(Function(a) a.Name).ToArray())
    End Sub

    <Fact>
    Public Sub V30toV32_MoveCollection_ReturnsZeroWithoutASlotAndFillsASlotOnTheLastIndex()
        ' Neither Add nor Delete is a slot MoveCollection may fill, so the result is 0 and no
        ' entry changes.
        Dim dest As D32.Address.CAbbrCollection = Slots(D32.Common.CEnumDefine.EEditFlag.Add, D32.Common.CEnumDefine.EEditFlag.Delete)
        Assert.Equal(0, L.V30toV32.Address.CAbbr.MoveCollection(Changed30("a"), dest, 0))
        ' a start index on the last entry still fills that entry
        Dim last As D32.Address.CAbbrCollection = Slots(D32.Common.CEnumDefine.EEditFlag.Add, D32.Common.CEnumDefine.EEditFlag.eNoChange)
        ' The start index equals Count - 1, and the expected result is that the last entry is
        ' still filled and counted.
        Assert.Equal(1, L.V30toV32.Address.CAbbr.MoveCollection(Changed30("a"), last, 1))
        Assert.Equal("a", last(1).Name)
        ' more changed entries than slots fill the slots and leave the rest out
        Dim one As D32.Address.CAbbrCollection = Slots(D32.Common.CEnumDefine.EEditFlag.eMove)
        ' The return value counts the slots filled, which is 1 here, not the 2 source entries. "b"
        ' has nowhere to go and is left out without an error.
        Assert.Equal(1, L.V30toV32.Address.CAbbr.MoveCollection(Changed30("a", "b"), one, 0))
        Assert.Equal("a", one(0).Name)
    End Sub

    ''' <summary>
    ''' Only the seven flags listed are checked against same-named V3.2 members. V3.0 flags such as
    ''' eChange are not covered here.
    ''' </summary>
    <Theory>
    <InlineData(D30.Common.CEnumDefine.EEditFlag.Add, D32.Common.CEnumDefine.EEditFlag.Add)>
    <InlineData(D30.Common.CEnumDefine.EEditFlag.NoEdit, D32.Common.CEnumDefine.EEditFlag.NoEdit)>
    <InlineData(D30.Common.CEnumDefine.EEditFlag.Modify, D32.Common.CEnumDefine.EEditFlag.Modify)>
    <InlineData(D30.Common.CEnumDefine.EEditFlag.DeleteAdd, D32.Common.CEnumDefine.EEditFlag.DeleteAdd)>
    <InlineData(D30.Common.CEnumDefine.EEditFlag.DeleteNoEdit, D32.Common.CEnumDefine.EEditFlag.DeleteNoEdit)>
    <InlineData(D30.Common.CEnumDefine.EEditFlag.Delete, D32.Common.CEnumDefine.EEditFlag.Delete)>
    <InlineData(D30.Common.CEnumDefine.EEditFlag.Conflict, D32.Common.CEnumDefine.EEditFlag.Conflict)>
    Public Sub V30toV32_GetEditFlag_MapsEachMemberToItsNamesake(source As D30.Common.CEnumDefine.EEditFlag, expected As D32.Common.CEnumDefine.EEditFlag)
        Assert.Equal(expected, L.V30toV32.Common.CCommon.GetEditFlag(source))
    End Sub

    ''' <summary>
    ''' Empty text and Nothing both give False, and "True" gives True. Any other text, such as
    ''' "yes", is expected to throw InvalidCastException, so callers must not pass free-form text.
    ''' </summary>
    <Fact>
    Public Sub ChengeBoolean_TreatsEmptyAsFalseAndRejectsOtherText()
        Assert.False(L.V30toV32.Common.CCommon.ChengeBoolean(""))
        Assert.False(L.V30toV32.Common.CCommon.ChengeBoolean(Nothing))
        Assert.True(L.V30toV32.Common.CCommon.ChengeBoolean("True"))
        Assert.Throws(Of InvalidCastException)(Function() L.V30toV32.Common.CCommon.ChengeBoolean("yes"))
    End Sub

    Public Class Inner
        Public Property Text As String
    End Class

    Public Class Source
        Public Property Name As String
        Public Property Number As Integer
        Public Property Count As Integer
        Public Property Nested As New Inner
    End Class

    ''' <summary>
    ''' Differs from Source on purpose. Number is a String where Source has an Integer, Name starts
    ''' as "old", and Missing has no counterpart in Source and keeps its default.
    ''' </summary>
    Public Class Target
        Public Property Name As String = "old"
        Public Property Number As String
        Public Property Count As Integer
        Public Property Nested As New Inner
        Public Property Missing As String = "kept"
    End Class

    ''' <summary>
    ''' Transfer matches properties by name. The Integer 5 arrives as the string "5", and Count is
    ''' copied as is. Nested keeps the target's own Inner instance, which Assert.Same checks, and
    ''' only its Text is filled. A property absent from the source, such as Missing, is untouched.
    ''' </summary>
    <Fact>
    Public Sub Transfer_CopiesByNameAndFillsNestedObjectsInPlace()
        Dim target As New Target
        Dim nested As Inner = target.Nested
        Dim boxed As Object = target
        L.CTransferByReflection.Transfer(New Source With {.Name = "new", .Number = 5, .Count = 7, .Nested = New Inner With {.Text = "inner"}}, boxed)
        Assert.Equal("new", target.Name)
        Assert.Equal("5", target.Number)
        Assert.Equal(7, target.Count)
        Assert.Same(nested, target.Nested)
        Assert.Equal("inner", target.Nested.Text)
        Assert.Equal("kept", target.Missing)
    End Sub

    <Fact>
    Public Sub Transfer_LeavesTheTargetAloneForACollectionSource()
        Dim source As New D30.Address.CAbbrCollection
        source.Add(New D30.Address.CAbbr With {.Name = "a"})
        Dim target As New D30.Address.CAbbr With {.Name = "b"}
        Dim boxed As Object = target
        L.CTransferByReflection.Transfer(source, boxed)
        Assert.Equal("b", target.Name)
    End Sub

End Class
