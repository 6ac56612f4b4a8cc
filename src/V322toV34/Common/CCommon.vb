' Shared helpers for the V3.2.2-to-V3.4 converters. GetEditFlag maps each V322 edit-flag value to
' the V34 member of the same name. ChengeBoolean turns "True"/"False" text into a Boolean and
' reads empty text as False.
Option Explicit On 
Option Strict On

Imports V322 = DRADEVIO.bt.psa.v4.DataObjectV322
Imports V34 = DRADEVIO.bt.psa.v4.DataObjectV34


Namespace V322toV34.Common

Public Class CCommon

    '↓↓2007/04/13 機器情報同期 ADD BEGIN
    ''' <summary>
    ''' 編集フラグコンバート
    ''' </summary>
    Public Shared Function GetEditFlag(ByVal objEditFlag As V322.Device.Common.CEnumDefine.EEditFlag) As V34.Device.Common.CEnumDefine.EEditFlag
        ' A value that matches none of the seven cases leaves the Select without a Return, so the
        ' function gives back the V34 enum's default (zero) value.
        Select Case objEditFlag
            Case V322.Device.Common.CEnumDefine.EEditFlag.Change
                Return V34.Device.Common.CEnumDefine.EEditFlag.Change
            Case V322.Device.Common.CEnumDefine.EEditFlag.None
                Return V34.Device.Common.CEnumDefine.EEditFlag.None
            Case V322.Device.Common.CEnumDefine.EEditFlag.Add
                Return V34.Device.Common.CEnumDefine.EEditFlag.Add
            Case V322.Device.Common.CEnumDefine.EEditFlag.Del
                Return V34.Device.Common.CEnumDefine.EEditFlag.Del
            Case V322.Device.Common.CEnumDefine.EEditFlag.Unknown
                Return V34.Device.Common.CEnumDefine.EEditFlag.Unknown
            Case V322.Device.Common.CEnumDefine.EEditFlag.Initialize
                Return V34.Device.Common.CEnumDefine.EEditFlag.Initialize
            Case V322.Device.Common.CEnumDefine.EEditFlag.Multiple
                Return V34.Device.Common.CEnumDefine.EEditFlag.Multiple
        End Select
    End Function

    '展開元が"True"/"False"かを判定する
    Public Shared Function ChengeBoolean(ByVal strParam As String) As Boolean
        ' VB string comparison treats Nothing as equal to "", so a null argument also returns
        ' False instead of reaching CBool.
        If strParam = "" Then
            Return False
        End If
        ' CBool also accepts numeric text ("0" gives False, any other number gives True) and
        ' throws InvalidCastException for any other text.
        Return CBool(strParam)
    End Function
    '↑↑2007/04/13 機器情報同期 ADD END
End Class

End Namespace
