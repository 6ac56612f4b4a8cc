' Shared helpers that the V31-to-V401 converters use to translate field values: edit flags map
' one-for-one by name between the two enum types, and the version-3.1 string flags become
' Booleans.
Imports System
Imports V30 = DRADEVIO.bt.psa.v3.DataObjectV31
Imports V301 = DRADEVIO.bt.psa.v3.DataObjectV31
Imports V40 = DRADEVIO.bt.psa.v4.DataObjectV401
Imports V401 = DRADEVIO.bt.psa.v4.DataObjectV401

Namespace V31toV401.Common
Public Class CCommon
    Public Shared Function GetEditFlag(ByVal objEditFlag As V301.Device.Common.CEnumDefine.EEditFlag) As V40.Device.Common.CEnumDefine.EEditFlag
        ' Any value not listed falls out of the Select with no Return, so the function yields the
        ' V40 enum's default (zero) value.
        Select Case objEditFlag
            Case V30.Device.Common.CEnumDefine.EEditFlag.NEW_V2_0
                Return V40.Device.Common.CEnumDefine.EEditFlag.NEW_V2_0
            Case V30.Device.Common.CEnumDefine.EEditFlag.OLD_V1_0
                Return V40.Device.Common.CEnumDefine.EEditFlag.OLD_V1_0
            Case V30.Device.Common.CEnumDefine.EEditFlag.NORMAL
                Return V40.Device.Common.CEnumDefine.EEditFlag.NORMAL
            Case V30.Device.Common.CEnumDefine.EEditFlag.REGIST
                Return V40.Device.Common.CEnumDefine.EEditFlag.REGIST
            Case V30.Device.Common.CEnumDefine.EEditFlag.UPDATE
                Return V40.Device.Common.CEnumDefine.EEditFlag.UPDATE
            Case V30.Device.Common.CEnumDefine.EEditFlag.DELETE
                Return V40.Device.Common.CEnumDefine.EEditFlag.DELETE
            Case V30.Device.Common.CEnumDefine.EEditFlag.NOT_EDIT
                Return V40.Device.Common.CEnumDefine.EEditFlag.NOT_EDIT

        End Select
    End Function

    '**************************************************************
    ' Function Name	        : ChengeBoolean
    ' Input parameter       : String
    ' Output parameter      : Boolean
    ' Function Purpose      : Convert a string to Boolean
    '**************************************************************
    Public Shared Function ChengeBoolean(ByVal strParam As String) As Boolean

        ' A Nothing string also compares equal to "" in Visual Basic, so both missing and empty
        ' text give False.
        If strParam = "" Then
            Return False
        Else
            ' Other text goes through the Visual Basic Boolean conversion: "True" and "False" work
            ' in any letter case, and numeric text gives False for zero and True otherwise (e.g.
            ' "1" gives True). Anything else, such as "yes", throws InvalidCastException.
            Return CType(strParam, Boolean)
        End If

    End Function
End Class
End Namespace
