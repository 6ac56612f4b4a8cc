' Shared helpers for the V30-to-V32 conversion. One maps edit-state enum values between the two
' object models, and the other turns flag text into a Boolean. Both are stateless, so they can be
' called in any order.
Namespace V30toV32.Common
''' <summary>
''' 装置情報オブジェクトを変換（共用）
''' </summary>
''' <remarks></remarks>
Public Class CCommon

    ''' <summary>
    ''' データ編集状態の列挙定数を変換
    ''' </summary>
    ''' <param name="objEditFlag"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetEditFlag(objEditFlag As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag) As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag
        ' Each of the seven V30 edit states maps to the V32 member of the same name. A value that
        ' matches no Case leaves the function without a Return, so the result is the V32 enum's
        ' default zero value.
        Select Case objEditFlag
            Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Add
                Return DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Add
            Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.NoEdit
                Return DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.NoEdit
            Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Modify
                Return DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Modify
            Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.DeleteAdd
                Return DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.DeleteAdd
            Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.DeleteNoEdit
                Return DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.DeleteNoEdit
            Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Delete
                Return DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Delete
            Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Conflict
                Return DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Conflict
        End Select
    End Function

    ''' <summary>
    ''' True/False変換　None -> False
    ''' </summary>
    ''' <param name="strParam"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ChengeBoolean(ByVal strParam As String) As Boolean

        ' In Visual Basic a Nothing string compares equal to the empty string, so null text also
        ' gives False and never reaches CBool.
        If strParam = "" Then
            Return False
        Else
            ' CBool accepts True or False in any letter case, and also numeric text such as "0"
            ' for False and "1" for True. Any other text throws InvalidCastException.
            Return CBool(strParam)
        End If

    End Function
End Class
End Namespace
