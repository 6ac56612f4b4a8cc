' Converts V3.1 weekly timer settings to V4.0.1: the enable flag, the list of timer settings (each
' with a Week value and on and off times), the lunch-time and overtime settings, and two print
' permissions. ConvertItem fills a supplied or newly created destination and passes the list to
' ConvertList and the two sub-settings to ConvertLunchTime and ConvertOverTime. Those two helpers
' follow the same pattern as ConvertItem: they fill the object passed ByRef, create it when it is
' Nothing, and return that same reference.
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device
Imports DRADEVIO.bt.psa.v3.DataObjectV31.Device
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V31toV401.Common

Namespace V31toV401.Admin

    ''' <summary>
    ''' V3.1週間タイマー → V4.0.1週間タイマー に変換するクラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CWeeklyTimer

        ''' <summary>
        ''' 値の変換
        ''' </summary>
        ''' <param name="source">変換元取得情報(V3.1)</param>
        ''' <param name="dest">変換先情報(V4.0.1)</param>
        ''' <returns>CWeeklyTimer 変換後情報(V4.0.1)</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Permanent.CWeeklyTimer, _
                                           ByRef dest As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer) _
                                    As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer

            '------------------------------------------------------------------------
            '局所変数を定義します
            Dim dest20 As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer
            '------------------------------------------------------------------------

            If dest Is Nothing Then
                ' Created only when Nothing is passed. The ByRef parameter hands the new object
                ' back to the caller as well.
                dest = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.CWeeklyTimer
            End If

            With dest

                ' IsEnable is copied independently of the list, so the timer settings are carried
                ' over even when the weekly timer is disabled.
                .IsEnable = source.IsEnable
                ' The timer list is always replaced rather than merged. An empty source gets a new
                ' empty collection, and otherwise ConvertList builds a new one. ConvertList would
                ' also return an empty new collection for a zero count, so both branches give the
                ' same kind of result.
                If source.WeeklyTimerSettingList.Count = 0 Then
                    .WeeklyTimerSettingList = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
                Else
                    .WeeklyTimerSettingList = ConvertList(source.WeeklyTimerSettingList)
                End If
                ' dest's current LunchTime is passed ByRef so ConvertLunchTime fills it in place.
                ' If it is Nothing, a new one is created, and assigning the return value stores it
                ' on dest in either case.
                .LunchTime = ConvertLunchTime(source.LunchTime, _
                                              .LunchTime)
                ' OverTime follows the same fill-in-place pattern as LunchTime.
                .OverTime = ConvertOverTime(source.OverTime, _
                                            .OverTime)
                ' Permission is not created here, so dest must already hold one. Only the fax and
                ' PC print permissions are copied.
                With .Permission
                    .FaxPrint = source.Permission.FaxPrint
                    .PcPrint = source.Permission.PcPrint
                End With

            End With

            '------------------------------------------------------------------------
            '戻り値に適正なデータオブジェクトの参照をセットします
            dest20 = dest
            '------------------------------------------------------------------------

            '------------------------------------------------------------------------
            '戻り値を返します
            Return dest20
            '------------------------------------------------------------------------
        End Function
        ''' <summary>
        ''' 値の変換
        ''' </summary>
        ''' <param name="objV20WeeklyTimerSettingCollection">変換元取得情報(V3.1)</param>
        ''' <returns>CWeeklyTimerSettingCollection 変換後情報(V4.0.1)</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertList(ByVal objV20WeeklyTimerSettingCollection As DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) _
            As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            '------------------------------------------------------------------------

            '------------------------------------------------------------------------
            '局所変数を定義します
            Dim ObjV40WeeklyTimerSetting As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
            ' Always a new collection, so no list the caller already holds is modified.
            Dim ObjV40WeeklyTimerSettingCollection As New DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection
            Dim intIdx As Integer = 0

            ' A zero-based walk over the source. A zero count skips the loop and returns the empty
            ' collection.
            For intIdx = 0 To objV20WeeklyTimerSettingCollection.Count - 1
                ' A fresh setting is built for each source item, so no object is shared between
                ' iterations. For example, a source of seven settings yields seven new ones in the
                ' same order.
                ObjV40WeeklyTimerSetting = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSetting
                With ObjV40WeeklyTimerSetting
                    .IsEnable = objV20WeeklyTimerSettingCollection(intIdx).IsEnable
                    .Week = objV20WeeklyTimerSettingCollection(intIdx).Week
                    ' OnTime and OffTime are written through, so a new CWeeklyTimerSetting must
                    ' already contain them. GmtDirection, Hour and Minute are copied without range
                    ' checks or adjustment.
                    With .OnTime
                        .Enable = objV20WeeklyTimerSettingCollection(intIdx).OnTime.Enable
                        .GmtDirection = objV20WeeklyTimerSettingCollection(intIdx).OnTime.GmtDirection
                        .Hour = objV20WeeklyTimerSettingCollection(intIdx).OnTime.Hour
                        .Minute = objV20WeeklyTimerSettingCollection(intIdx).OnTime.Minute
                    End With
                    With .OffTime
                        .Enable = objV20WeeklyTimerSettingCollection(intIdx).OffTime.Enable
                        .GmtDirection = objV20WeeklyTimerSettingCollection(intIdx).OffTime.GmtDirection
                        .Hour = objV20WeeklyTimerSettingCollection(intIdx).OffTime.Hour
                        .Minute = objV20WeeklyTimerSettingCollection(intIdx).OffTime.Minute
                    End With
                End With
                ObjV40WeeklyTimerSettingCollection.Add(ObjV40WeeklyTimerSetting)
            Next intIdx


            '------------------------------------------------------------------------
            '戻り値を返します
            Return ObjV40WeeklyTimerSettingCollection
            '------------------------------------------------------------------------

        End Function
        ''' <summary>
        ''' 値の変換
        ''' </summary>
        ''' <param name="objV20LunchTime">変換元取得情報(V3.1)</param>
        ''' <param name="objV23LunchTime">変換先情報(V4.0.1)</param>
        ''' <returns>CLunchTime 変換後情報(V4.0.1)</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertLunchTime(ByVal objV20LunchTime As DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.CLunchTime, _
                                                ByRef objV23LunchTime As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime) _
            As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime

            '------------------------------------------------------------------------
            '局所変数を定義します
            Dim objV40LunchTime As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime
            '------------------------------------------------------------------------

            If objV23LunchTime Is Nothing Then
                ' Created only when the caller passes Nothing, as happens when ConvertItem passes
                ' a dest whose LunchTime is Nothing.
                objV23LunchTime = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.CLunchTime
            End If

            '値の変換を行います
            With objV23LunchTime
                ' IsEnable is copied separately, so the on and off times are carried over even
                ' when lunch time is disabled.
                .IsEnable = objV20LunchTime.IsEnable
                ' The on and off times each copy their enable flag, GmtDirection, Hour and Minute.
                ' The nested OnTime and OffTime objects must already exist on the destination.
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

            '------------------------------------------------------------------------
            '戻り値に適正なデータオブジェクトの参照をセットします
            objV40LunchTime = objV23LunchTime

            '------------------------------------------------------------------------
            '戻り値を返します
            Return objV40LunchTime
            '------------------------------------------------------------------------

        End Function
        ''' <summary>
        ''' 値の変換
        ''' </summary>
        ''' <param name="objV20OverTime">変換元取得情報(V3.1)</param>
        ''' <param name="objV23OverTime">変換先情報(V4.0.1)</param>
        ''' <returns>COverTime 変換後情報(V4.0.1)</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertOverTime(ByVal objV20OverTime As DRADEVIO.bt.psa.v3.DataObjectV31.Device.AdminSetting.Permanent.Parameter.COverTime, _
                                               ByRef objV23OverTime As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime) _
            As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime

            '------------------------------------------------------------------------
            '局所変数を定義します
            Dim objV40OverTime As DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime
            '------------------------------------------------------------------------

            If objV23OverTime Is Nothing Then
                ' Uses the same create-when-Nothing rule as ConvertLunchTime.
                objV23OverTime = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.AdminSetting.Permanent.Parameter.COverTime
            End If

            '値の変換を行います
            With objV23OverTime
                .IsEnable = objV20OverTime.IsEnable
                ' The password and its enable flag are copied independently, so a password value
                ' is carried over even when IsPasswordEnable is False.
                .Password = objV20OverTime.Password
                .IsPasswordEnable = objV20OverTime.IsPasswordEnable
            End With

            '------------------------------------------------------------------------
            '戻り値に適正なデータオブジェクトの参照をセットします
            objV40OverTime = objV23OverTime

            '------------------------------------------------------------------------
            '戻り値を返します
            Return objV40OverTime
            '------------------------------------------------------------------------

        End Function
    End Class

End Namespace
