' Shared, stateless helpers for converting V31 data to V34. One maps a V31 edit-flag enum value to
' the V34 member with the same name. The other turns a V31 string setting into a Boolean.
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common

Namespace V31toV34.Common
    Public Class CCommon
        ''' <summary>
        ''' Members are matched by name, one Case per member. A V31 value outside the seven listed
        ''' cases matches no Case, so enmReturn is returned at its default, the V34 enum's zero
        ''' value.
        ''' </summary>
        Public Shared Function GetEditFlag(ByVal objEditFlag As DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag) As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag
            Dim enmReturn As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag
            Select Case objEditFlag
                Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.UPDATE_FLAG
                    enmReturn = DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.UPDATE_FLAG
                Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.NONE
                    enmReturn = DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.NONE
                Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.ENTRY_FLAG
                    enmReturn = DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.ENTRY_FLAG
                Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.EDIT_FLAG
                    enmReturn = DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.EDIT_FLAG
                Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.EDIT_FLAG_ENTRY
                    enmReturn = DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.EDIT_FLAG_ENTRY
                Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.DELETE_FLAG
                    enmReturn = DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.DELETE_FLAG
                Case DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.NO_UPDATE_FLAG
                    enmReturn = DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.NO_UPDATE_FLAG
            End Select
            Return enmReturn
        End Function
        ''' <summary>
        ''' An empty string returns False. In VB a Nothing string compares equal to "", so Nothing
        ''' also returns False. Any other text goes to CBool: "True" or "False" in any letter case
        ''' and numeric text such as "0" or "1" convert, and other text throws InvalidCastException.
        ''' </summary>
        Public Shared Function ChengeBoolean(ByVal strParam As String) As Boolean
            If strParam = "" Then
                Return False
            Else
                Return CBool(strParam)
            End If
        End Function

    End Class
End Namespace
