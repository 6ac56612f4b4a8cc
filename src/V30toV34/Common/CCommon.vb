' These are shared helpers for the V30-to-V34 converters. GetEditFlag maps each V30 edit-flag enum
' member to the V34 member with the same name, and ChengeBoolean turns the string flags used by
' V30 objects into Booleans. Neither method keeps state.
Namespace V30toV34.Common
    Public Class CCommon

        Public Shared Function GetEditFlag(ByVal objEditFlag As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag) As DataObjectV34.Device.Common.CEnumDefine.EEditFlag
            ' Nothing is the enum's zero value here, so a V30 value that matches no Case is
            ' returned as that zero value.
            Dim EditFlag As DataObjectV34.Device.Common.CEnumDefine.EEditFlag = Nothing

            ' Values are matched by member name rather than by number, so the two enums need not
            ' share underlying values.
            Select Case objEditFlag
                Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.DEFAULT
                    EditFlag = DataObjectV34.Device.Common.CEnumDefine.EEditFlag.DEFAULT
                Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.NONE
                    EditFlag = DataObjectV34.Device.Common.CEnumDefine.EEditFlag.NONE
                Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.EDIT
                    EditFlag = DataObjectV34.Device.Common.CEnumDefine.EEditFlag.EDIT
                Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.ADD
                    EditFlag = DataObjectV34.Device.Common.CEnumDefine.EEditFlag.ADD
                Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.INIT
                    EditFlag = DataObjectV34.Device.Common.CEnumDefine.EEditFlag.INIT
                Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.DELETE
                    EditFlag = DataObjectV34.Device.Common.CEnumDefine.EEditFlag.DELETE
                Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Authorality
                    EditFlag = DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Authorality
            End Select

            Return EditFlag
        End Function

        ''' <summary>
        ''' VB string comparison treats Nothing as equal to "", so both return False. Any other text
        ''' goes to CBool: "True" and "False" in any case, or numeric text where nonzero is True.
        ''' For example, "1" gives True and "0" gives False, while other text throws
        ''' InvalidCastException.
        ''' </summary>
        Public Shared Function ChengeBoolean(ByVal strParam As String) As Boolean
            If "" = strParam Then
                Return False
            End If

            Return CBool(strParam)
        End Function

    End Class
End Namespace
