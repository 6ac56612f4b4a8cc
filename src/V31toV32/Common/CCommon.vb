' Holds stateless shared helpers for the V31 to V32 conversion. One maps each V31 edit-flag enum
' member to the V32 member of the same name. The other turns the string flags kept by V31 objects
' into Boolean values, so the V32 objects can store real Booleans. The helpers share nothing and
' can be called in any order.
Imports DeviceCommon = DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine
Namespace V31toV32.Common
    '===============================================================================
    ' <summary>
    ' デバイス・ユーザー用　共通処理クラス
    ' </summary>
    ' <remarks>
    ' </remarks>
    '===============================================================================
    Public Class CCommon

        '-------------------------------------------------------------------------------
        ' <summary>
        ' 機器情報変換処理(編集フラグ)
        ' </summary>
        ' <param name="objEditFlag">機器情報項目(編集フラグ)</param>
        ' <remarks>
        ' </remarks>
        '-------------------------------------------------------------------------------
        Public Shared Function GetEditFlag(ByVal objEditFlag As DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag
            ' Each of the seven V31 members maps to the V32 member with the same name. Any other
            ' value falls through to Return Nothing, which for an enum return type yields its
            ' default value of zero.
            Select Case objEditFlag

                Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Add
                    Return DeviceCommon.EEditFlag.Add
                Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.None
                    Return DeviceCommon.EEditFlag.None
                Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Update
                    Return DeviceCommon.EEditFlag.Update
                Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Delete
                    Return DeviceCommon.EEditFlag.Delete
                Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.All
                    Return DeviceCommon.EEditFlag.All
                Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Report
                    Return DeviceCommon.EEditFlag.Report
                Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Restore
                    Return DeviceCommon.EEditFlag.Restore
            End Select

            '標準
            Return Nothing
        End Function

        '*** 機器情報の変換処理(文字列をBooleanにする) ***
        '-------------------------------------------------------------------------------
        ' <summary>
        ' 文字列をBooleanにする
        '
        ' </summary>
        ' <remarks>
        ' </remarks>
        '-------------------------------------------------------------------------------
        Public Shared Function ChengeBoolean(ByVal strParam As String) As Boolean
            ' With the = operator, an empty string and Nothing both count as empty. Either one
            ' gives False here instead of reaching CBool, which would throw on them.
            If strParam = "" Then
                Return False
            End If
            ' CBool accepts "True" or "False" in any letter case, and it also accepts numeric
            ' text, where "0" gives False and any other number gives True. Any other text raises
            ' InvalidCastException.
            Return CBool(strParam)
        End Function
    End Class
End Namespace
