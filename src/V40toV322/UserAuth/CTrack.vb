' Converts V40 track records (track settings plus usage counters) into their V322 counterparts.
' CreateCollection builds a new V322 list from every source item. MoveCollection instead writes
' converted source items over existing destination entries that are flagged Update or NoChange.
' Both go through ConvertItem, which uses ConvertTrackSetting for the settings and
' ConvertTypeCounter or ConvertSizeCounter for each counter entry. Each converter fills a
' destination it is given, or creates one when it receives Nothing.
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV322.Common
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine
Imports CCommon = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V40toV322.Common.CCommon

Namespace V40toV322.UserAuth
 Public Class CTrack

#Region "API Function"

#Region "Convert Collection"
  ''' <summary>
  ''' [V40 -> V322] Creates the track list
  ''' </summary>
  Public Shared Function CreateCollection( _
            ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfoCollection _
  ) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfoCollection
    ' Each item is converted with a Nothing destination, so every entry is a new V322 object; a
    ' Nothing source item makes ConvertItem return Nothing, which is then added as is.
    Dim destList As New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfoCollection()
    For Each item As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfo In sourceList
      destList.Add(CTrack.ConvertItem(item, Nothing))
    Next
    Return destList
  End Function

  ''' <summary>
  ''' [V40 -> V322] Moves tracks over the flagged entries of destList
  ''' </summary>
  Public Shared Function MoveCollection( _
            ByVal sourceList As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfoCollection, _
            ByRef destList As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfoCollection, _
            ByVal intStartIndex As Integer _
  ) As Integer
    ' arrIndex holds the destination positions that may be overwritten, and count is their number;
    ' nCounter counts how many of them have been filled so far.
    Dim i As Integer
    Dim count As Integer
    Dim arrIndex() As Integer = Nothing
    Dim nCounter As Integer
    count = 0
    nCounter = 0

    With destList
      ' When the start index is at or beyond the end of destList, nothing is changed and 0 is
      ' returned.
      If intStartIndex < .Count Then
        For i = intStartIndex To .Count - 1
          Select Case .Item(i).EditFlag
            Case DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Update, _
                 DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.NoChange
            Case Else
              Continue For
          End Select
          ' The array grows by one element per matching slot. For example, with flags [Add,
          ' Update, NoChange, Delete] and start index 1, arrIndex becomes {1, 2} and count is 2.
          ReDim Preserve arrIndex(count)
          arrIndex(count) = i
          count += 1
        Next
        If count > 0 Then
          ' Source items are consumed in order, and only those flagged Add, Delete or Execute;
          ' items with any other flag are skipped and use no slot.
          For Each item As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfo In sourceList
            Select Case item.EditFlag
              Case DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Add, _
                   DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Delete, _
                   DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Execute
                ' Once every collected slot is filled, the remaining qualifying source items are
                ' dropped rather than appended.
                If nCounter >= count Then Exit For
                ' Because the destination is not Nothing, ConvertItem updates that existing object
                ' in place, including its EditFlag, so no reassignment into the list is needed.
                CTrack.ConvertItem(item, destList.Item(arrIndex(nCounter)))
                nCounter += 1
            End Select
          Next
        End If
      End If
    End With

    ' The result is the number of destination entries actually overwritten, which can be less than
    ' count if too few source items qualify.
    Return nCounter
  End Function
#End Region

#Region "Convert Item"
  ''' <summary>
  ''' A Nothing source yields Nothing. Otherwise the given destination is filled, or a new one is
  ''' created when dest is Nothing, and that same object is returned.
  ''' </summary>
  Public Shared Function ConvertItem( _
            ByVal source As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CTrackInfo, _
            ByVal dest As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfo _
  ) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfo
    If source Is Nothing Then Return Nothing
    If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.CTrackInfo()

    With dest
      ' The setting is always converted into a new object, which replaces whatever TrackSetting
      ' the destination held.
      .TrackSetting = ConvertTrackSetting(source.TrackSetting, Nothing)
      ' If the source has no counter, the destination keeps its existing TrackCounter unchanged.
      If source.TrackCounter IsNot Nothing Then
        .TrackCounter = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTrackCounter()
        With .TrackCounter
          .TrackID = source.TrackCounter.TrackID
          .TrackType = source.TrackCounter.TrackType

          Dim i As Integer = 0
          ' Every counter list is rebuilt from scratch, so stale entries from a reused destination
          ' never survive.
          .TotalCounterList = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection()
          For i = 0 To source.TrackCounter.TotalCounterList.Count - 1
            .TotalCounterList.Add(CTrack.ConvertTypeCounter(source.TrackCounter.TotalCounterList.Item(i), Nothing))
          Next i

          .CopyCounterList = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection()
          For i = 0 To source.TrackCounter.CopyCounterList.Count - 1
            .CopyCounterList.Add(CTrack.ConvertTypeCounter(source.TrackCounter.CopyCounterList.Item(i), Nothing))
          Next i

          .PrintCounterList = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection()
          For i = 0 To source.TrackCounter.PrintCounterList.Count - 1
            .PrintCounterList.Add(CTrack.ConvertTypeCounter(source.TrackCounter.PrintCounterList.Item(i), Nothing))
          Next i

          .ScanFaxCounterList = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounterCollection()
          For i = 0 To source.TrackCounter.ScanFaxCounterList.Count - 1
            .ScanFaxCounterList.Add(CTrack.ConvertTypeCounter(source.TrackCounter.ScanFaxCounterList.Item(i), Nothing))
          Next i

          .TotalSizeCounterList = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounterCollection()
          For i = 0 To source.TrackCounter.TotalSizeCounterList.Count - 1
            .TotalSizeCounterList.Add(CTrack.ConvertSizeCounter(source.TrackCounter.TotalSizeCounterList.Item(i), Nothing))
          Next i
        End With
      End If

      ' The V40 edit flag is mapped to the V322 enum by the shared helper rather than being
      ' assigned directly.
      .EditFlag = CCommon.GetEditFlag(source.EditFlag)
      .IsExecuteCounterClear = source.IsExecuteCounterClear()
    End With

    Return dest
  End Function

  ''' <summary>
  ''' dest is ByRef, so a setting created here is also written back to the caller's variable.
  ''' </summary>
  Public Shared Function ConvertTrackSetting( _
            ByVal source As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTrackSetting, _
            ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTrackSetting _
  ) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTrackSetting
    If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTrackSetting()

    With dest
      .TrackID = source.TrackID
      .TrackType = source.TrackType
      .TrackName = source.TrackName
      .TrackInfo = source.TrackInfo
      .EnableTrackPassword = source.EnableTrackPassword()
      .TrackPassword = source.TrackPassword

      ' Values are written into the sub-objects the destination already holds (TotalPrint,
      ' BwPrint, ColorPrint, ColorSend, BoxNumberLimit) instead of replacing those objects.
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

      With .BoxNumberLimit
        .IsLimitOn = source.BoxNumberLimit.IsLimitOn
        .Limit = source.BoxNumberLimit.Limit
        .LimitOn = source.BoxNumberLimit.LimitOn
        .LimitValue = source.BoxNumberLimit.LimitValue
      End With
    End With

    Return dest
  End Function

  ''' <summary>
  ''' Copies the counter type and count. Because dest is ByRef, a newly created counter also reaches
  ''' the caller's variable.
  ''' </summary>
  Public Shared Function ConvertTypeCounter( _
            ByVal source As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CTypeCounter, _
            ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter _
  ) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter
    If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CTypeCounter()

    With dest
      .CounterType = source.CounterType()
      .Count = source.Count()
    End With
    Return dest
  End Function

  ''' <summary>
  ''' Copies the size code and count, and creates the destination when it is Nothing, the same way
  ''' as ConvertTypeCounter.
  ''' </summary>
  Public Shared Function ConvertSizeCounter( _
            ByVal source As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CSizeCounter, _
            ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter _
  ) As DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter
    If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v4.DataObjectV322.Device.UserAuth.Parameter.CSizeCounter()

    With dest
      .SizeCode = source.SizeCode
      .Count = source.Count
    End With
    Return dest
  End Function
#End Region

#End Region

 End Class
End Namespace
