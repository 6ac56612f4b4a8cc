' Maps each edit flag of the V322 data model onto the V32 enum member of the same name, one case
' per member.
Imports DRADEVIO.bt.psa.v3

Namespace V322toV32.Common
''' <summary>
''' Commonインターフェース(定型部分)の変換
''' </summary>
''' <remarks>なし</remarks>
''' <convert_data_log>
''' <convert_data>
'''<ID></ID>
'''<Datetime>v3 -> v4</Datetime>
'''</convert_data>
''' <version>
'''<DONo></DONo>
'''<MIHNo></MIHNo>
'''</version>
''' </convert_data_log>
Public Class CCommon


    ''' <summary>
    ''' EnumDefineの変換
    ''' </summary>
    ''' <param name="objEditFlag">変換元のEnum定数</param>
    ''' <returns>変換後のEnum定数</returns>
    ''' <remarks></remarks>
    Public Shared Function GetEditFlag(ByVal objEditFlag As DataObjectV322.Device.Common.CEnumDefine.EEditFlag) _
                                                                             As DataObjectV32.Device.Common.CEnumDefine.EEditFlag
        ' New on an enum type yields its zero value, so a source value not listed below is
        ' returned as that default rather than raising an error.
        Dim _Result As New DataObjectV32.Device.Common.CEnumDefine.EEditFlag

        ' Matching goes member by member instead of casting the number, so the mapping holds even
        ' if the two enums number their members differently; for example V322 Change always
        ' becomes V32 Change.
        Select Case objEditFlag
            Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.NonEdit
                _Result = DataObjectV32.Device.Common.CEnumDefine.EEditFlag.NonEdit
            Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Reset
                _Result = DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Reset
            Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Add
                _Result = DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Add
            Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Change
                _Result = DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Change
            Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Remove
                _Result = DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Remove
            Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.RE_RW_P
                _Result = DataObjectV32.Device.Common.CEnumDefine.EEditFlag.RE_RW_P
            Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.RE_RW_A
                _Result = DataObjectV32.Device.Common.CEnumDefine.EEditFlag.RE_RW_A
        End Select

        Return _Result
    End Function


End Class
End Namespace
