Imports DRADEVIO.bt.psa.v3

Namespace V40toV30.Common
    ''' <summary>
    ''' Groups Shared conversion helpers for V40-to-V30 data, so callers use them without creating
    ''' an instance.
    ''' </summary>
    Public Class CCommon

        ''' <summary>
        ''' Maps each V40 edit flag to the V30 member of the same name, matching by name rather than
        ''' by numeric value. A V40 value not listed below leaves _Value at the V30 enum's zero
        ''' value.
        ''' </summary>
        Public Shared Function GetEditFlag(ByVal objEditFlag As DataObjectV40.Device.Common.CEnumDefine.EEditFlag) As DataObjectV30.Device.Common.CEnumDefine.EEditFlag
            ' No initializer and no Case Else, so VB's default-zero initialization of this local
            ' is what produces the fallback; adding either would change the result for unlisted
            ' V40 values.
            Dim _Value As DataObjectV30.Device.Common.CEnumDefine.EEditFlag
            ' Select Case compares underlying numeric values, so if two V40 members share a value,
            ' the first matching Case below wins and later ones are never reached.
            Select Case objEditFlag
                Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Edit_flag_blank_otherTab
                    _Value = DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Edit_flag_blank_otherTab
                Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Edit_flag_edit_noEmptyValue
                    _Value = DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Edit_flag_edit_noEmptyValue
                Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Edit_flag_edit_noFullValue
                    _Value = DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Edit_flag_edit_noFullValue
                Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Edit_flag_edit_secure
                    _Value = DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Edit_flag_edit_secure
                Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Edit_flag_init
                    _Value = DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Edit_flag_init
                Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Edit_flag_none
                    _Value = DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Edit_flag_none
                ' Edit_flag_add and Add are separate members in both enums and are mapped
                ' one-to-one, so V40 Add becomes V30 Add, not V30 Edit_flag_add.
                Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Edit_flag_add
                    _Value = DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Edit_flag_add
                Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Add
                    _Value = DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Add
                Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.SourceData
                    _Value = DataObjectV30.Device.Common.CEnumDefine.EEditFlag.SourceData
                Case DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Updated
                    _Value = DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Updated
            End Select
            ' The returned numeric value can differ from the input's, because each enum assigns
            ' its own numbers to members of the same name.
            Return _Value
        End Function
    End Class
End Namespace
