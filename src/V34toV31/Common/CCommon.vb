' Maps a V34 edit-flag enum value to the V31 enum member with the same name, for use while
' converting device data between the two models.
Namespace V34toV31.Common
Public Class CCommon

    Public Shared Function GetEditFlag(ByVal objEditFlag As v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag) As v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag
        ' If the incoming value matches none of the seven cases below, objReturn is never assigned
        ' and the method returns the V31 enum's zero value.
        Dim objReturn As v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag

        ' Each case maps by member name rather than numeric value, so the result stays correct
        ' even if the two enums number their members differently, e.g. V34 EDITADD always gives
        ' V31 EDITADD.
        Select Case objEditFlag
            Case v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.ADD
                objReturn = v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.ADD
                Exit Select
            Case v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.DELETE
                objReturn = v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.DELETE
                Exit Select
            Case v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.EDIT
                objReturn = v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.EDIT
                Exit Select
            Case v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.EDITADDDELETE
                objReturn = v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.EDITADDDELETE
                Exit Select
            Case v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.EDITADD
                objReturn = v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.EDITADD
                Exit Select
            Case v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.EDITDELETE
                objReturn = v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.EDITDELETE
                Exit Select
            Case v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.ADDDELETE
                objReturn = v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.ADDDELETE
                Exit Select
        End Select
        Return objReturn
    End Function
End Class
End Namespace
