' Converts user-authentication records from the V322 device data objects into their V32
' counterparts. CreateCollection builds a new destination list by passing every source user
' through ConvertItem. MoveCollection instead writes source users into destination entries that
' are already flagged Add or Update. ConvertItem hands the settings block to
' ConvertAuthUserSetting and each counter entry to ConvertTypeCounter or ConvertSizeCounter, and
' it maps edit flags through the shared CCommon helper. Each converter accepts Nothing as the
' destination and then allocates a fresh object, so the same routines serve both creation and
' in-place update.
Imports SourceUserAuth = DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth
Imports SourceParameter = DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter
Imports SourceCommon = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common

Imports DestUserAuth = DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth
Imports DestParameter = DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter
Imports DestCommon = DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common

Imports ConvertCommon = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV32.Common

Namespace V322toV32.UserAuth

    ''' <summary>
    ''' CUser for DataConvertV32 Design
    ''' </summary>
    Public Class CUser

#Region "Convert Collection"

        ''' <summary>
        ''' Create collection one to one
        ''' </summary>
        ''' <param name="sourceList">UserInfo List source</param>
        ''' <returns>UserInfo List destination</returns>
        Public Shared Function CreateCollection(ByVal sourceList As SourceUserAuth.CUserInfoCollection) As DestUserAuth.CUserInfoCollection
            ' Each source user yields exactly one entry, in source order; a Nothing source item
            ' becomes a Nothing entry because ConvertItem returns Nothing for it.
            Dim destination As New DestUserAuth.CUserInfoCollection()

            For Each sourUserInfo As SourceUserAuth.CUserInfo In sourceList
                ' Passing Nothing as the destination makes ConvertItem allocate a new destination
                ' user.
                destination.Add(ConvertItem(sourUserInfo, Nothing))
            Next

            Return destination
        End Function

        ''' <summary>
        ''' Update existing collection
        ''' </summary>
        ''' <param name="sourceList">UserInfo List source</param>
        ''' <param name="destList">UserInfo List destination</param>
        ''' <param name="intStartIndex">User start index</param>
        ''' <returns>User index existing on previous destination</returns>
        Public Shared Function MoveCollection(ByVal sourceList As SourceUserAuth.CUserInfoCollection, _
                                              ByRef destList As DestUserAuth.CUserInfoCollection, _
                                              ByVal intStartIndex As Integer) As Integer

            Dim intIdx As Integer
            ' arrIndex grows by one slot per matching destination entry and holds the positions
            ' that may receive source data; intCntUpdate is its length.
            Dim arrIndex() As Integer = Nothing
            Dim intCntUpdate As Integer = 0
            ' intPreIndex counts the source users written so far and doubles as the next slot to
            ' fill in arrIndex.
            Dim intPreIndex As Integer = 0

            With destList
                ' Get Update time and index in destination
                If intStartIndex <= .Count - 1 Then
                    For intIdx = intStartIndex To .Count - 1
                        ' Add and Update have empty bodies, so they fall through to recording the
                        ' index; any other flag skips the entry through Continue For.
                        Select Case .Item(intIdx).EditFlag
                            Case DestCommon.CEnumDefine.EEditFlag.Add
                            Case DestCommon.CEnumDefine.EEditFlag.Update
                            Case Else
                                Continue For
                        End Select
                        ' ReDim Preserve keeps the indices already collected while extending the
                        ' array by one.
                        ReDim Preserve arrIndex(intCntUpdate)
                        arrIndex(intCntUpdate) = intIdx
                        intCntUpdate += 1
                    Next

                    ' Move
                    If intCntUpdate > 0 Then
                        ' Only source users flagged Cancel, Add or Update are moved, and others
                        ' are skipped without using a slot. For example, if the collected slots
                        ' are {2, 4} and the source flags are Update, another flag, Add, Cancel,
                        ' then the Update user goes to index 2, the Add user goes to index 4, and
                        ' the Cancel user hits the limit, so the result is 2.
                        For Each userInfo As SourceUserAuth.CUserInfo In sourceList
                            Select Case userInfo.EditFlag
                                Case SourceCommon.CEnumDefine.EEditFlag.Cancel, SourceCommon.CEnumDefine.EEditFlag.Add, SourceCommon.CEnumDefine.EEditFlag.Update
                                    ' Stops once every collected slot is filled, and the remaining
                                    ' source users are left unconverted.
                                    If intPreIndex >= intCntUpdate Then Exit For
                                    ' The existing destination object is updated in place and the
                                    ' return value is ignored. Its AuthUserSetting is replaced,
                                    ' its AuthCounter is replaced when the source has one, and its
                                    ' EditFlag is overwritten with the mapped source flag.
                                    ConvertItem(userInfo, .Item(arrIndex(intPreIndex)))
                                    intPreIndex += 1
                            End Select
                        Next
                    End If
                End If
            End With

            ' Returns the number of source users written, which is also the number of collected
            ' destination slots used, from 0 up to intCntUpdate.
            Return intPreIndex

        End Function

#End Region

#Region "Convert one to one"

        ''' <summary>
        ''' Convert one to one UserInfo
        ''' </summary>
        ''' <param name="source">Source UserInfo</param>
        ''' <param name="dest">Destination UserInfo</param>
        ''' <returns>A device deference class object which converted</returns>
        Public Shared Function ConvertItem(ByVal source As SourceUserAuth.CUserInfo, _
                ByVal dest As DestUserAuth.CUserInfo) As DestUserAuth.CUserInfo

            ' A missing source yields Nothing even when a destination was supplied, and that
            ' destination is left untouched.
            If source Is Nothing Then
                Return Nothing
            End If
            If dest Is Nothing Then
                dest = New DestUserAuth.CUserInfo()
            End If

            With dest
                ' The settings block is always rebuilt as a new object rather than updated in
                ' place. source.AuthUserSetting must be set, because ConvertAuthUserSetting reads
                ' its members directly.
                .AuthUserSetting = ConvertAuthUserSetting(source.AuthUserSetting, Nothing)

                ' Without a source AuthCounter, the destination keeps whatever AuthCounter it
                ' already had, and the licence settings below are not touched either, because they
                ' sit inside this branch.
                If source.AuthCounter IsNot Nothing Then
                    .AuthCounter = New DestParameter.CAuthCounter()

                    With .AuthCounter
                        .AuthNo = source.AuthCounter.AuthNo
                        .UserType = source.AuthCounter.UserType

                        Dim count As Integer
                        count = 0
                        ' Each of the five counter lists is replaced by a new collection and
                        ' refilled element by element in source order, so earlier destination
                        ' counters are discarded.
                        .TotalCounterList = New DestParameter.CTypeCounterCollection()

                        For count = 0 To source.AuthCounter.TotalCounterList.Count - 1
                            .TotalCounterList.Add(ConvertTypeCounter(source.AuthCounter.TotalCounterList(count), Nothing))
                        Next
                        .CopyCounterList = New DestParameter.CTypeCounterCollection()

                        For count = 0 To source.AuthCounter.CopyCounterList.Count - 1
                            .CopyCounterList.Add(ConvertTypeCounter(source.AuthCounter.CopyCounterList(count), Nothing))
                        Next
                        .PrintCounterList = New DestParameter.CTypeCounterCollection()

                        For count = 0 To source.AuthCounter.PrintCounterList.Count - 1
                            .PrintCounterList.Add(ConvertTypeCounter(source.AuthCounter.PrintCounterList(count), Nothing))
                        Next
                        .ScanFaxCounterList = New DestParameter.CTypeCounterCollection()

                        For count = 0 To source.AuthCounter.ScanFaxCounterList.Count - 1
                            .ScanFaxCounterList.Add(ConvertTypeCounter(source.AuthCounter.ScanFaxCounterList(count), Nothing))
                        Next
                        .TotalSizeCounterList = New DestParameter.CSizeCounterCollection()

                        For count = 0 To source.AuthCounter.TotalSizeCounterList.Count - 1
                            .TotalSizeCounterList.Add(ConvertSizeCounter(source.AuthCounter.TotalSizeCounterList(count), Nothing))
                        Next
                    End With

                    'CS V322 device license modify ID 2960 20120417 add start
                    With .AuthUserSetting.ReferLicence.ReferLevelSetting
                        ' This With targets dest.AuthUserSetting, the object created a few lines
                        ' above, and copies the reference level switch and value from the source.
                        .IsEnableReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.IsEnableReferLevel
                        .ReferLevel = source.AuthUserSetting.ReferLicence.ReferLevelSetting.ReferLevel
                    End With

                    With .AuthUserSetting.ReferLicence.ReferGroupSetting

                        Dim refer As DestParameter.CUserReferLicenceGroup
                        ' Appends twenty group entries numbered "1" through "20" with only the
                        ' number set, and nothing is read from the source group settings. The loop
                        ' tests after its body, so it adds 1 before the first check and stops
                        ' after adding 20.
                        Dim idx As Integer = 1
                        Do
                            refer = New DestParameter.CUserReferLicenceGroup()
                            refer.ReferGroupNo = idx.ToString()
                            .ReferGroupList.Add(refer)

                            idx += 1
                        Loop While (idx <= 20)
                    End With
                    'CS V322 device license modify ID 2960 20120417 add end
                End If

                ' The edit flag mapping and the counter-clear flag run whether or not the source
                ' had an AuthCounter.
                .EditFlag = ConvertCommon.CCommon.GetEditFlag(source.EditFlag)
                .IsExecuteCounterClear = source.IsExecuteCounterClear
            End With

            Return dest
        End Function

        ''' <summary>
        ''' Convert one to one AuthUserSetting
        ''' </summary>
        ''' <param name="source">Source AuthUserSetting</param>
        ''' <param name="dest">Destination AuthUserSetting</param>
        ''' <returns>A device deference class object which converted</returns>
        Public Shared Function ConvertAuthUserSetting(ByVal source As SourceParameter.CAuthUserSetting, _
                                       ByRef dest As DestParameter.CAuthUserSetting) As DestParameter.CAuthUserSetting
            ' dest is ByRef, so a caller passing a variable set to Nothing receives the newly
            ' allocated object in that variable as well as in the return value.
            If dest Is Nothing Then
                dest = New DestParameter.CAuthUserSetting()
            End If

            With dest
                .AuthNo = source.AuthNo
                .UserType = source.UserType
                .Address = source.Address
                .UserName = source.UserName
                .OverWritePassword = source.OverWritePassword
                .Password = source.Password
                .TargetTrackType = source.TargetTrackType
                .TrackID = source.TrackID
                .TrackName = source.TrackName

                ' The nested blocks copy values field by field into sub-objects that already exist
                ' on dest, rather than assigning new objects, so dest must already provide each of
                ' them.
                With .FunctionLimit
                    .IsEnablePrint = source.FunctionLimit.IsEnablePrint
                    .IsEnableScan = source.FunctionLimit.IsEnableScan
                    .IsEnablePrintSend = source.FunctionLimit.IsEnablePrintSend
                    .IsEnableCopy = source.FunctionLimit.IsEnableCopy
                    .IsEnableFaxSend = source.FunctionLimit.IsEnableFaxSend
                    .IsEnableBox = source.FunctionLimit.IsEnableBox
                    .IsEnableScanToUsb = source.FunctionLimit.IsEnableScanToUsb
                End With

                With .TotalPrint
                    .Limit = source.TotalPrint.Limit
                    .IsLimitOn = source.TotalPrint.IsLimitOn
                End With

                With .BwPrint
                    .IsLimitOn = source.BwPrint.IsLimitOn
                    .IsPrint = source.BwPrint.IsPrint
                    .Limit = source.BwPrint.Limit
                End With

                With .ColorPrint
                    .IsLimitOn = source.ColorPrint.IsLimitOn
                    .IsPrint = source.ColorPrint.IsPrint
                    .Limit = source.ColorPrint.Limit
                End With

                With .ColorSend
                    .IsSend = source.ColorSend.IsSend
                End With

                ' Both pairs, IsLimitOn with Limit and LimitOn with LimitValue, are copied
                ' independently, and neither one is derived from the other.
                With .BoxNumberLimit
                    .IsLimitOn = source.BoxNumberLimit.IsLimitOn
                    .Limit = source.BoxNumberLimit.Limit
                    .LimitOn = source.BoxNumberLimit.LimitOn
                    .LimitValue = source.BoxNumberLimit.LimitValue
                End With
            End With

            Return dest
        End Function

#End Region

#Region "Convert counters"

        ''' <summary>
        ''' Convert one to one TypeCounter
        ''' </summary>
        ''' <param name="source">Source TypeCounter</param>
        ''' <param name="dest">Destination TypeCounter</param>
        ''' <returns>A device deference class object which converted</returns>
        Public Shared Function ConvertTypeCounter(ByVal source As SourceParameter.CTypeCounter, _
                            ByRef dest As DestParameter.CTypeCounter) As DestParameter.CTypeCounter
            ' Same allocate-if-Nothing pattern. ConvertItem always passes Nothing, so each counter
            ' in a rebuilt list is a new object.
            If dest Is Nothing Then
                dest = New DestParameter.CTypeCounter()
            End If

            With dest
                .CounterType = source.CounterType
                ' Only the counter type and its count are carried across.
                .Count = source.Count
            End With

            Return dest
        End Function

        ''' <summary>
        ''' Convert one to one SizeCounter
        ''' </summary>
        ''' <param name="source">Source SizeCounter</param>
        ''' <param name="dest">Destination SizeCounter</param>
        ''' <returns>A device deference class object which converted</returns>
        Public Shared Function ConvertSizeCounter(ByVal source As SourceParameter.CSizeCounter, _
                                                  ByRef dest As DestParameter.CSizeCounter) As DestParameter.CSizeCounter
            ' Same pattern as ConvertTypeCounter, keyed by size code instead of counter type, and
            ' used for the total size counter list.
            If dest Is Nothing Then
                dest = New DestParameter.CSizeCounter()
            End If

            With dest
                .SizeCode = source.SizeCode
                .Count = source.Count
            End With

            Return dest
        End Function

#End Region

    End Class
End Namespace
