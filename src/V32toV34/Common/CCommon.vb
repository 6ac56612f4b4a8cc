' Shared helpers that turn V32 values into their V34 equivalents: one maps the edit-flag enum, and
' the other converts flags that V32 backups store as text into Booleans.
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common
Namespace V32toV34.Common
    Public Class CCommon
        ''' <summary>
        ''' Maps each of the seven V32 edit flags to the V34 member of the same name. A value
        ''' outside these cases leaves the local unassigned, so the result is the V34 enum's zero
        ''' value.
        ''' </summary>
        Public Shared Function GetEditFlag(ByVal objEditFlag As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag) As CEnumDefine.EEditFlag
            Dim objEnumEditFlag As CEnumDefine.EEditFlag
            Select Case objEditFlag
                Case DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Add
                    objEnumEditFlag = CEnumDefine.EEditFlag.Add
                Case DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Update
                    objEnumEditFlag = CEnumDefine.EEditFlag.Update
                Case DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Copy
                    objEnumEditFlag = CEnumDefine.EEditFlag.Copy
                Case DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Change
                    objEnumEditFlag = CEnumDefine.EEditFlag.Change
                Case DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Work
                    objEnumEditFlag = CEnumDefine.EEditFlag.Work
                Case DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Delete
                    objEnumEditFlag = CEnumDefine.EEditFlag.Delete
                Case DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.None
                    objEnumEditFlag = CEnumDefine.EEditFlag.None
            End Select
            Return objEnumEditFlag
        End Function
        '2013/08/26 ADD START (v.4.0.5.4)
        ''' <summary>
        ''' BackupV32のBoolean型をV34に置き換える
        ''' </summary>
        ''' <param name="strParam">V32の値</param>
        Public Shared Function ChengeBoolean(ByVal strParam As String) As Boolean
            ' In Visual Basic a Nothing string also equals "", so both give False. Anything else
            ' goes to CBool, which accepts "True"/"False" in any letter case and numeric text
            ' (zero is False, nonzero is True), and throws InvalidCastException otherwise.
            If (strParam = "") Then
                ChengeBoolean = False
            Else
                ChengeBoolean = CBool(strParam)
            End If
        End Function
        '2013/08/26 ADD END (v.4.0.5.4)
    End Class
End Namespace
