' Shared helpers for the version 3.2 to 4.01 conversion. One maps an edit flag between the two
' versions' enums by member name, and the other turns a stored string into a Boolean.
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine
Namespace V32toV401.Common
    Public Class CCommon
        Public Shared Function GetEditFlag(ByVal objEditFlag As DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag) _
                    As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag

            Dim objV23EditFlag As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag

            ' Each of the seven listed members maps to the 4.01 member of the same name; a value
            ' matching none of them leaves the variable at its default of zero, which is then
            ' returned.
            Select Case objEditFlag
                Case DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Add
                    objV23EditFlag = DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Add
                Case DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Unknow
                    objV23EditFlag = DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Unknow
                Case DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Delete
                    objV23EditFlag = DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Delete
                Case DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Modify
                    objV23EditFlag = DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Modify
                Case DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Original
                    objV23EditFlag = DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Original
                Case DataObjectV32.Device.Common.CEnumDefine.EEditFlag.Copy
                    objV23EditFlag = DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Copy
                Case DataObjectV32.Device.Common.CEnumDefine.EEditFlag.External_copy
                    objV23EditFlag = DataObjectV401.Device.Common.CEnumDefine.EEditFlag.External_copy
            End Select

            Return objV23EditFlag
        End Function

        Public Shared Function ChengeBoolean(ByVal strParam As String) As Boolean
            ' In Visual Basic, Nothing compares equal to an empty string here, so both Nothing and
            ' "" return False.
            If (strParam = "") Then
                Return False
            End If

            ' CBool accepts True or False in any letter case as well as numeric text, so "true"
            ' gives True, "0" gives False and "5" gives True; other text such as "yes" raises
            ' InvalidCastException.
            Return CBool(strParam)
        End Function

    End Class
End Namespace
