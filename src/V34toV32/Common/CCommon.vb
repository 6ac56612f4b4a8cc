' Translates the V34 edit-state flag into the matching V32 flag.
Namespace V34toV32.Common

    Public Class CCommon

#Region " Method "

        ''' <summary>
        ''' 変換 - 編集状態
        ''' </summary>
        ''' <param name="objEditFlag">変換元オブジェクト</param>
        ''' <returns>変換先オブジェクト</returns>
        ''' <remarks></remarks>
        Public Shared Function GetEditFlag(ByVal objEditFlag As v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag _
                                           ) As v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag

            ' Each value is matched by member name rather than by numeric value, so the two enums
            ' may number their members differently; for example V34 Edited returns V32 Edited. A
            ' value outside the seven listed cases leaves the Select without a Return, so the
            ' function yields the default of the V32 enum, its zero value.
            Select Case (objEditFlag)
                Case v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.NotEdited
                    Return v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.NotEdited
                Case v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.NotSetValue
                    Return v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.NotSetValue
                Case v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.NotGetValue
                    Return v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.NotGetValue
                Case v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Edited
                    Return v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Edited
                Case v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Default
                    Return v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Default
                Case v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Unknown
                    Return v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Unknown
                Case v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag.NotInstalledOption
                    Return v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.NotInstalledOption
            End Select
        End Function

#End Region

    End Class

End Namespace
