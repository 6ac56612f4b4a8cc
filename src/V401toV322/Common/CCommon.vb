' Maps a V401 edit flag to the V322 member of the same name, with one case per member.
Namespace V401toV322.Common
Public Class CCommon
    Public Shared Function GetEditFlag( _
        ByVal objEditFlag As DataObjectV401.Device.Common.CEnumDefine.EEditFlag _
    )   As DataObjectV322.Device.Common.CEnumDefine.EEditFlag

        ' Each of the seven named flags maps to its same-named counterpart; for example,
        ' EDITFLAG_COPY gives EDITFLAG_COPY.
        Select Case objEditFlag
            Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.EDITFLAG_ADD
                Return DataObjectV322.Device.Common.CEnumDefine.EEditFlag.EDITFLAG_ADD
            Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.EDITFLAG_EDIT
                Return DataObjectV322.Device.Common.CEnumDefine.EEditFlag.EDITFLAG_EDIT
            Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.EDITFLAG_DELETE
                Return DataObjectV322.Device.Common.CEnumDefine.EEditFlag.EDITFLAG_DELETE
            Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.EDITFLAG_NONE
                Return DataObjectV322.Device.Common.CEnumDefine.EEditFlag.EDITFLAG_NONE
            Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.EDITFLAG_COPY
                Return DataObjectV322.Device.Common.CEnumDefine.EEditFlag.EDITFLAG_COPY
            Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.EDITFLAG_RESTORE
                Return DataObjectV322.Device.Common.CEnumDefine.EEditFlag.EDITFLAG_RESTORE
            Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.EDITFLAG_UNUSED
                Return DataObjectV322.Device.Common.CEnumDefine.EEditFlag.EDITFLAG_UNUSED
            ' A value outside those seven reaches End Function without a Return, so the function
            ' yields the V322 enum's default value, which is the member numbered zero if one
            ' exists.
            Case Else

        End Select
    End Function
End Class
End Namespace
