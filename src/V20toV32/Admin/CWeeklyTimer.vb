' Converts V2.0 weekly timer data to the V3.2 types. This covers the whole CWeeklyTimer object,
' its collection of weekly timer settings, and its lunch-time and overtime parameters. Every
' method runs the same three-stage chain, V2.0 to V2.3, V2.3 to V3.0, then V3.0 to V3.2, with the
' innermost call first. The methods that take a dest give the two intermediate stages Nothing and
' pass the caller's dest only to the last stage. Nothing is shared between calls, and exceptions
' are rethrown as caught.
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent

Namespace V20toV32.Admin
    ''' <summary>
    '''   CWeeklyTimerクラスの相互変換を行います
    ''' </summary>
    Public Class CWeeklyTimer
        '----------------------------------------------------------------------------------------------
        '   機能：V3.2のCWeeklyTimer型クラスに変換する関数 
        '   引数：source    変換元のV2.0CWeeklyTimer型クラス
        '       ：dest      変換先のV3.2CWeeklyTimer型クラス
        '   戻値：変換先のCWeeklyTimer型クラス
        '       データを変換し、変換後のクラスインスタンスを返します
        '   機能説明：
        '       設定されているデータを変換後のクラスを返します
        '----------------------------------------------------------------------------------------------
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.CWeeklyTimer, ByRef dest As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.CWeeklyTimer) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.AdminSetting.Permanent.CWeeklyTimer
            Try
                ' The returned object comes from the final stage. The V2.3 and V3.0 stages never
                ' see the caller's dest.
                Return V30toV32.Admin.CWeeklyTimer.ConvertItem(V23toV30.Admin.CWeeklyTimer.ConvertItem(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Admin.CWeeklyTimer.ConvertItem(source, Nothing), Nothing), dest)
            Catch ex As Exception
                ' Rethrowing with a bare Throw keeps the stack trace of whichever stage failed.
                Throw
            End Try
        End Function

        '----------------------------------------------------------------------------------------------
        '   機能：V2.0のCWeeklyTimerSettingコレクションをV3.2のCWeeklyTimerSettingコレクションに変換する
        '   引数：  source  変換元のコレクションデータ
        '   戻値：変換後のコレクション
        '   機能説明：
        '       引数のsourceを変換し、変換後のコレクションを返します
        '----------------------------------------------------------------------------------------------
        Public Shared Function ConvertList(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.CWeeklyTimerSettingCollection) As Parameter.CWeeklyTimerSettingCollection
            Try
                ' No destination is involved here. Each stage returns a settings collection that
                ' feeds the next, and the V3.2 collection from the last stage is returned.
                Return V30toV32.Admin.CWeeklyTimer.ConvertList(V23toV30.Admin.CWeeklyTimer.ConvertList(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Admin.CWeeklyTimer.ConvertList(source)))
            Catch ex As Exception
                Throw
            End Try
        End Function

        '----------------------------------------------------------------------------------------------
        '   機能：CLunchTime の設定状態をV2.0からV3.2へ変換する
        '   引数：source        変換元
        '       ：dest          変換先
        '   戻値：dest の内容を返す
        '   機能説明：
        '       引数のsourceの設定状態をCLunchTimeに移行する
        '       その後、引数destの設定状態を返す
        '----------------------------------------------------------------------------------------------
        Public Shared Function ConvertLunchTime(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.CLunchTime, ByRef dest As Parameter.CLunchTime) As Parameter.CLunchTime
            Try
                ' Lunch-time settings take the same path as ConvertItem. Nothing goes to the V2.3
                ' and V3.0 stages as destination, and the caller's dest goes to the V3.0-to-V3.2
                ' stage, whose result is returned.
                Return V30toV32.Admin.CWeeklyTimer.ConvertLunchTime(V23toV30.Admin.CWeeklyTimer.ConvertLunchTime(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Admin.CWeeklyTimer.ConvertLunchTime(source, Nothing), Nothing), dest)
            Catch ex As Exception
                Throw
            End Try
        End Function

        '----------------------------------------------------------------------------------------------
        '   機能：COverTime の設定状態をV2.0からV3.2へ変換する
        '   引数：source        変換元
        '       ：dest          変換先
        '   戻値：dest の内容を返す
        '   機能説明：
        '       引数のsourceの設定状態をCOverTimeに移行する
        '       その後、引数destの設定状態を返す
        '----------------------------------------------------------------------------------------------
        Public Shared Function ConvertOverTime(ByVal source As DRADEVIO.bt.psa.v2.DataObject.Device.AdminSetting.Permanent.Parameter.COverTime, ByRef dest As Parameter.COverTime) As Parameter.COverTime
            Try
                ' Overtime settings follow the same order, so the returned COverTime is whatever
                ' the V3.0-to-V3.2 stage produces from the V3.0 intermediate and the caller's
                ' dest.
                Return V30toV32.Admin.CWeeklyTimer.ConvertOverTime(V23toV30.Admin.CWeeklyTimer.ConvertOverTime(DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V20toV23.Admin.CWeeklyTimer.ConvertOverTime(source, Nothing), Nothing), dest)
            Catch ex As Exception
                Throw
            End Try
        End Function

    End Class
End Namespace
