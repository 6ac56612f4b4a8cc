' Converts IP filtering settings and weekly timer settings from the Ver3.2 data objects to the
' Ver4.0 data objects by copying each field across. Each ConvertItem takes an optional destination
' ByRef. If the destination is Nothing, it creates a new Ver4.0 object and writes it back to the
' caller's variable. It then fills that object and returns it. Nested lists go through ConvertList
' helpers, which build a fresh Ver4.0 element for each source element in source order. Weekly
' timer conversion hands lunch time and overtime to their own helpers, which use the same
' create-if-Nothing pattern.
Option Explicit On 

Imports DataObject34 = DRADEVIO.bt.psa.v3.DataObjectV32
Imports DataObject40 = DRADEVIO.bt.psa.v4.DataObjectV40

Namespace V32toV40.Admin

	''' <summary>
	''' Converts the admission and rejection address filters; both sections are handled the same way
	''' and independently of each other.
	''' </summary>
	Public Class CIPFiltering

		''' <summary>
		''' 【Ver3.2→Ver4.0】
		''' </summary>
		''' <param name="source"></param>
		''' <param name="dest"></param>
		''' <returns></returns>
        ''' <remarks>CIPFilteringコンバートメソッド</remarks>
        Public Overloads Shared Function ConvertItem(ByVal source As DataObject34.Device.AdminSetting.Network.CIPFiltering, ByRef dest As DataObject40.Device.AdminSetting.Network.CIPFiltering) As DataObject40.Device.AdminSetting.Network.CIPFiltering
            ' Integer Nothing is 0; this one loop variable serves both the admission and the
            ' rejection loop.
            Dim intIndex As Integer = Nothing
			'------戻り値dest生成------
			If (dest Is Nothing) Then
                ' Because dest is ByRef, the caller's variable now refers to this new object as
                ' well as the return value.
                dest = New DataObject40.Device.AdminSetting.Network.CIPFiltering()
			End If

			With dest

				'-----Admission-----
				With .Admission
					' Address ranges below are appended with Add, not replaced, so a dest that
					' already holds 2 ranges ends up with 5 after converting a source with 3.
					.IsEnable = source.Admission.IsEnable

					'-----アドレス範囲リスト-----
					For intIndex = 0 To source.Admission.AddressRangeList.Count - 1
						' Each range goes through ConvertList, so dest receives new Ver4.0 objects
						' rather than the source's objects, in the source's index order.
						.AddressRangeList.Add(ConvertList(source.Admission.AddressRangeList.Item(intIndex)))
					Next
				End With
				'------------------

				'-----Rejection-----
				With .Rejection
					' The rejection flag and list are copied from the rejection side only; nothing
					' is shared with the admission side.
					.IsEnable = source.Rejection.IsEnable

					'-----アドレス範囲リスト-----
					For intIndex = 0 To source.Rejection.AddressRangeList.Count - 1
						.AddressRangeList.Add(ConvertList(source.Rejection.AddressRangeList.Item(intIndex)))
					Next
				End With
				'------------------

			End With
			Return dest
		End Function

        ''' <summary>
        ''' CIPFilteringのリスト部・コンバートメソッド
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function ConvertList(ByVal source As DataObject34.Device.AdminSetting.Network.Parameter.CFilteringAddressRange) As DataObject40.Device.AdminSetting.Network.Parameter.CFilteringAddressRange
            ' Always builds a new range and copies Index, StartAddress and EndAddress unchanged,
            ' with no check that the start is not after the end.
            Dim dest As New DataObject40.Device.AdminSetting.Network.Parameter.CFilteringAddressRange()

            With dest
                .Index = source.Index
                .StartAddress = source.StartAddress
                .EndAddress = source.EndAddress
            End With

            Return dest

        End Function
	End Class

	''' <summary>
	''' Converts the weekly timer: the enable flag, the per-day on/off settings, lunch time,
	''' overtime and the print permissions.
	''' </summary>
	Public Class CWeeklyTimer

		''' <summary>
		''' 【Ver3.2→Ver4.0】
		''' </summary>
		''' <param name="source"></param>
		''' <param name="dest"></param>
        ''' <remarks>CWeeklyTimerコンバートメソッド</remarks>
        Public Overloads Shared Function ConvertItem(ByVal source As DataObject34.Device.AdminSetting.Permanent.CWeeklyTimer, _
            ByRef dest As DataObject40.Device.AdminSetting.Permanent.CWeeklyTimer) As DataObject40.Device.AdminSetting.Permanent.CWeeklyTimer

            '------戻り値dest生成------
            If (dest Is Nothing) Then
                dest = New DataObject40.Device.AdminSetting.Permanent.CWeeklyTimer()
            End If

            With dest
                .IsEnable = source.IsEnable

                ' Unlike the IP filtering lists, the weekly list is replaced outright, so any
                ' entries dest already held are discarded; an empty source gets a fresh empty
                ' collection.
                If (source.WeeklyTimerSettingList.Count = 0) Then
                    .WeeklyTimerSettingList = New DataObject40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection()
                Else
                    .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
                End If

                ' The current LunchTime is passed ByRef, so an existing object is refilled in
                ' place and a Nothing one is created by the helper; VB writes the ByRef value back
                ' to the property, and the assignment stores the same reference again.
                .LunchTime = ConvertLunchTime(source.LunchTime, .LunchTime())
                ' OverTime follows the same reuse-or-create pattern as LunchTime.
                .OverTime = ConvertOverTime(source.OverTime, .OverTime())

                '-----Permission-----
                With .Permission
                    ' Only FaxPrint and PcPrint are copied; both Permission objects must already
                    ' exist, since neither is created here.
                    .FaxPrint = source.Permission.FaxPrint
                    .PcPrint = source.Permission.PcPrint
                End With

            End With

            ' Assigning to the function name sets the return value, which is the same reference as
            ' dest.
            ConvertItem = dest

        End Function

        ''' <summary>
        ''' WeeklyTimerリスト・コンバートメソッド
        ''' </summary>
        ''' <param name="objV20WeeklyTimerSettingCollection"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function ConvertList(ByVal objV20WeeklyTimerSettingCollection As DataObject34.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) _
                                         As DataObject40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim objV23WeeklyTimerCollection As DataObject40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim objV23WeeklyTimer As DataObject40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
            Dim intIndex As Integer = Nothing

            objV23WeeklyTimerCollection = New DataObject40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection()

            ' With a count of 0, the loop body never runs and an empty collection is returned.
            For intIndex = 0 To objV20WeeklyTimerSettingCollection.Count - 1

                '-----WeeklyTimerSetting-----
                objV23WeeklyTimer = New DataObject40.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
                ' The code relies on a newly constructed setting already holding OnTime and
                ' OffTime objects, since it writes into them without creating them.
                With objV23WeeklyTimer
                    .IsEnable = objV20WeeklyTimerSettingCollection.Item(intIndex).IsEnable
                    ' Week is copied as it stands, so duplicate or missing days in the source
                    ' carry over unchanged.
                    .Week = objV20WeeklyTimerSettingCollection.Item(intIndex).Week
                    With .OnTime
                        .Enable = objV20WeeklyTimerSettingCollection.Item(intIndex).OnTime.Enable
                        ' GmtDirection, Hour and Minute are copied verbatim, with no range check
                        ' or adjustment between the two versions.
                        .GmtDirection = objV20WeeklyTimerSettingCollection.Item(intIndex).OnTime.GmtDirection
                        .Hour = objV20WeeklyTimerSettingCollection.Item(intIndex).OnTime.Hour
                        .Minute = objV20WeeklyTimerSettingCollection.Item(intIndex).OnTime.Minute
                    End With
                    With .OffTime
                        .Enable = objV20WeeklyTimerSettingCollection.Item(intIndex).OffTime.Enable
                        .GmtDirection = objV20WeeklyTimerSettingCollection.Item(intIndex).OffTime.GmtDirection
                        .Hour = objV20WeeklyTimerSettingCollection.Item(intIndex).OffTime.Hour
                        .Minute = objV20WeeklyTimerSettingCollection.Item(intIndex).OffTime.Minute
                    End With
                End With

                '-----WeeklyTimer-----
                objV23WeeklyTimerCollection.Add(objV23WeeklyTimer)

            Next

            Return objV23WeeklyTimerCollection

        End Function

        ''' <summary>
        ''' LunchTimeリスト・コンバートメソッド
        ''' </summary>
        ''' <param name="objV20LunchTime"></param>
        ''' <param name="objV23LunchTime"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function ConvertLunchTime(ByVal objV20LunchTime As DataObject34.Device.AdminSetting.Permanent.Parameter.CLunchTime, _
                                                          ByRef objV23LunchTime As DataObject40.Device.AdminSetting.Permanent.Parameter.CLunchTime) _
                                                          As DataObject40.Device.AdminSetting.Permanent.Parameter.CLunchTime

            ' Same create-if-Nothing rule as ConvertItem; the ByRef write-back lets the caller
            ' keep the object.
            If (objV23LunchTime Is Nothing) Then
                objV23LunchTime = New DataObject40.Device.AdminSetting.Permanent.Parameter.CLunchTime()
            End If

            With objV23LunchTime
                .IsEnable = objV20LunchTime.IsEnable
                ' The OnTime and OffTime of the destination must already exist, because they are
                ' filled rather than created.
                With .OnTime
                    .Enable = objV20LunchTime.OnTime.Enable
                    .GmtDirection = objV20LunchTime.OnTime.GmtDirection
                    .Hour = objV20LunchTime.OnTime.Hour
                    .Minute = objV20LunchTime.OnTime.Minute
                End With
                With .OffTime
                    .Enable = objV20LunchTime.OffTime.Enable
                    .GmtDirection = objV20LunchTime.OffTime.GmtDirection
                    .Hour = objV20LunchTime.OffTime.Hour
                    .Minute = objV20LunchTime.OffTime.Minute
                End With
            End With

            '-----LunchTime-----
            ConvertLunchTime = objV23LunchTime

        End Function

        ''' <summary>
        ''' OverTimeリスト・コンバートメソッド
        ''' </summary>
        ''' <param name="objV20OverTime"></param>
        ''' <param name="objV23OverTime"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function ConvertOverTime(ByVal objV20OverTime As DataObject34.Device.AdminSetting.Permanent.Parameter.COverTime, _
                                                         ByRef objV23OverTime As DataObject40.Device.AdminSetting.Permanent.Parameter.COverTime) _
                                                         As DataObject40.Device.AdminSetting.Permanent.Parameter.COverTime

            ' A Nothing destination is replaced by a new object, and the caller's reference is
            ' updated through ByRef.
            If (objV23OverTime Is Nothing) Then
                objV23OverTime = New DataObject40.Device.AdminSetting.Permanent.Parameter.COverTime()
            End If

            With objV23OverTime
                .IsEnable = objV20OverTime.IsEnable
                ' The password is copied whether or not IsPasswordEnable is set, so the two fields
                ' stay exactly as they were in the source.
                .Password = objV20OverTime.Password
                .IsPasswordEnable = objV20OverTime.IsPasswordEnable
            End With

            '-----OverTime-----
            ConvertOverTime = objV23OverTime


        End Function

    End Class

End Namespace
