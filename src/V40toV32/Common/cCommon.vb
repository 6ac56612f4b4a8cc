' Maps the V40 edit-flag enumeration onto the V32 one, member for member by name, so objects
' carrying these flags can move between the two data models.
Option Strict On
Option Explicit On

Namespace V40toV32.Common

    Public Class CCommon
        ''' <summary>
        ''' 変換クラス元Enum'EEditFlag'用の変換クラス
        ''' </summary>
        ''' <param name="objEditFlag">変換元Enum 'EEditFlag'</param>
        ''' <returns>変換先Enum 'EEditFlag'</returns>
        Public Shared Function GetEditFlag(ByVal objEditFlag As DataObjectV40.Device.Common.CEnumDefine.EEditFlag) _
                                        As v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag

            ' Stays at the enum's zero value unless one of the cases below assigns it.
            Dim pstrsetflg As v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag

            ' Each case pairs a V40 member with the V32 member of the same name. Because matching
            ' is by name, the mapping holds even if the two enums number their members
            ' differently.
            Select Case (objEditFlag)
                Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.DEFAULT
                    pstrsetflg = v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.DEFAULT
                Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.DISABLE
                    pstrsetflg = v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.DISABLE
                Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.HIDDEN
                    pstrsetflg = v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.HIDDEN
                Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.NONE
                    pstrsetflg = v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.NONE
                Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.RESTRICTION
                    pstrsetflg = v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.RESTRICTION
                Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.UNEDITABLE_BUT_MODIFYABLE
                    pstrsetflg = v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.UNEDITABLE_BUT_MODIFYABLE
                Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.UNEDITABLE
                    pstrsetflg = v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.UNEDITABLE
                Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Add
                    pstrsetflg = v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Add
                Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Modify
                    pstrsetflg = v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Modify
            End Select

            ' A value that matches no case leaves pstrsetflg at its default of zero. That value is
            ' returned without any error, so a caller cannot tell it apart from a real mapping to
            ' a zero-valued member.
            Return pstrsetflg

        End Function

    End Class

End Namespace
