' Holds shared helpers for the V23-to-V401 conversion: a mapping between the two EEditFlag enum
' types, and a string-to-Boolean conversion that tolerates empty text.
Namespace V23toV401.Common
    ''' <summary>Common変換クラス</summary>
    ''' <remark></remark>
    Public Class CCommon

        ''' <summary>子クラスの形態に変換を行います</summary>
        ''' <param name="objEditFlag">変換元となる編集フラグ</param>
        ''' <returns></returns>
        ''' <remark></remark>
        Public Shared Function GetEditFlag(ByVal objEditFlag As bt.psa.v2.DataObjectV23.Device.Common.CEnumDefine.EEditFlag) As bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag
            Dim objRet As bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag

            ' Each of the seven V23 flags maps to the V401 member of the same name. A value
            ' outside these cases matches nothing, so objRet keeps its default, the V401 enum
            ' value with underlying number 0.
            Select Case objEditFlag
                Case bt.psa.v2.DataObjectV23.Device.Common.CEnumDefine.EEditFlag.eAdd
                    objRet = bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eAdd
                Case bt.psa.v2.DataObjectV23.Device.Common.CEnumDefine.EEditFlag.eNone
                    objRet = bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eNone
                Case bt.psa.v2.DataObjectV23.Device.Common.CEnumDefine.EEditFlag.eModify
                    objRet = bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eModify
                Case bt.psa.v2.DataObjectV23.Device.Common.CEnumDefine.EEditFlag.eDelete
                    objRet = bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eDelete
                Case bt.psa.v2.DataObjectV23.Device.Common.CEnumDefine.EEditFlag.eGroupDelete
                    objRet = bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eGroupDelete
                Case bt.psa.v2.DataObjectV23.Device.Common.CEnumDefine.EEditFlag.eRegister
                    objRet = bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eRegister
                Case bt.psa.v2.DataObjectV23.Device.Common.CEnumDefine.EEditFlag.eRename
                    objRet = bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eRename
            End Select
            Return objRet
        End Function

        Public Shared Function ChengeBoolean(ByVal strParam As String) As Boolean
            Dim ret As Boolean
            ' VB string comparison treats Nothing as equal to "", so both Nothing and empty input
            ' give False without calling CBool.
            If strParam = "" Then
                ret = False
            Else
                ' CBool accepts "True" or "False" in any letter case, and numeric text where zero
                ' is False and any other number is True. For example, "0" gives False and "2"
                ' gives True, while text such as "yes" throws InvalidCastException.
                ret = CBool(strParam)
            End If
            Return ret
        End Function
    End Class

End Namespace
