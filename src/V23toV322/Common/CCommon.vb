' Holds two small helpers for V2.3 to V3.22 conversion: one maps edit-flag enum values across
' versions, and the other turns a setting string into a Boolean.
Imports DRADEVIO.bt.psa.v2

Namespace V23toV322.Common

    Public Class CCommon
        Public Shared Function GetEditFlag(ByVal objEditFlag As DataObjectV23.Device.Common.CEnumDefine.EEditFlag) As DataObjectV322.Device.Common.CEnumDefine.EEditFlag

            Dim enuEditFlag As DataObjectV322.Device.Common.CEnumDefine.EEditFlag

            ' Each of the seven V2.3 flags maps to the V3.22 member with the same name, while any
            ' other value matches no case and leaves enuEditFlag at its default, which is the
            ' enum's zero value.
            Select Case objEditFlag
                Case DataObjectV23.Device.Common.CEnumDefine.EEditFlag.EnableCurrentScreen
                    enuEditFlag = DataObjectV322.Device.Common.CEnumDefine.EEditFlag.EnableCurrentScreen
                Case DataObjectV23.Device.Common.CEnumDefine.EEditFlag.DisableAll
                    enuEditFlag = DataObjectV322.Device.Common.CEnumDefine.EEditFlag.DisableAll
                Case DataObjectV23.Device.Common.CEnumDefine.EEditFlag.DisableCurrentScreen
                    enuEditFlag = DataObjectV322.Device.Common.CEnumDefine.EEditFlag.DisableCurrentScreen
                Case DataObjectV23.Device.Common.CEnumDefine.EEditFlag.DisableTopScreen
                    enuEditFlag = DataObjectV322.Device.Common.CEnumDefine.EEditFlag.DisableTopScreen
                Case DataObjectV23.Device.Common.CEnumDefine.EEditFlag.Hide
                    enuEditFlag = DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Hide
                Case DataObjectV23.Device.Common.CEnumDefine.EEditFlag.ShowWithoutGray
                    enuEditFlag = DataObjectV322.Device.Common.CEnumDefine.EEditFlag.ShowWithoutGray
                Case DataObjectV23.Device.Common.CEnumDefine.EEditFlag.Gray
                    enuEditFlag = DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Gray
            End Select

            Return enuEditFlag
        End Function

        Public Shared Function ChengeBoolean(ByVal strParam As String) As Boolean
            ' The empty check comes first because CBool throws on an empty string; in Visual Basic
            ' a Nothing string also equals "", so Nothing gives False too.
            If strParam = "" Then
                Return False
            Else
                ' CBool accepts "True" or "False" in any letter case, as well as numeric text, so
                ' "0" gives False while "1" or "-5" gives True; any other text throws
                ' InvalidCastException.
                Return CBool(strParam)
            End If
        End Function

    End Class
End Namespace
