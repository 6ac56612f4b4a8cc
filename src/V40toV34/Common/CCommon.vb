' Converts values from the v4.0 data objects into their v3.4 counterparts for the converters that
' copy settings between the two models. GetEditFlag maps an edit flag to the v3.4 member of the
' same name. ChengeBoolean turns the string flags of the v4.0 model into Booleans.
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common
Imports dat34 = DRADEVIO.bt.psa.v4.DataObjectV34

Namespace V40toV34.Common
''' <summary>共通クラス</summary>
''' <remarks></remarks>
Public Class CCommon

    ''' <summary>
    ''' EDITフラグを変換する
    ''' </summary>
    ''' <param name="objEditFlag"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetEditFlag( _
        ByVal objEditFlag As CEnumDefine.EEditFlag) _
        As dat34.Device.Common.CEnumDefine.EEditFlag

        ' Each listed v4.0 member maps to the v3.4 member of the same name. A value not listed
        ' leaves the Select without a Return, so the function yields the default of the v3.4 enum,
        ' which is its zero value.
        Select Case objEditFlag
            Case CEnumDefine.EEditFlag.[NEW]
                Return dat34.Device.Common.CEnumDefine.EEditFlag.[NEW]

            Case CEnumDefine.EEditFlag.NONE
                Return dat34.Device.Common.CEnumDefine.EEditFlag.NONE

            Case CEnumDefine.EEditFlag.RESTORE_OVERWRITED
                Return dat34.Device.Common.CEnumDefine.EEditFlag.RESTORE_OVERWRITED

            Case CEnumDefine.EEditFlag.NOEDIT
                Return dat34.Device.Common.CEnumDefine.EEditFlag.NOEDIT

            Case CEnumDefine.EEditFlag.SUBSTITUTED
                Return dat34.Device.Common.CEnumDefine.EEditFlag.SUBSTITUTED

            Case CEnumDefine.EEditFlag.DELETED
                Return dat34.Device.Common.CEnumDefine.EEditFlag.DELETED

            Case CEnumDefine.EEditFlag.SWITCH
                Return dat34.Device.Common.CEnumDefine.EEditFlag.SWITCH

            Case CEnumDefine.EEditFlag.eAdd
                Return dat34.Device.Common.CEnumDefine.EEditFlag.eAdd

            Case CEnumDefine.EEditFlag.eDelete
                Return dat34.Device.Common.CEnumDefine.EEditFlag.eDelete

            Case CEnumDefine.EEditFlag.eEdit
                Return dat34.Device.Common.CEnumDefine.EEditFlag.eEdit
        End Select
    End Function

    ''' <summary>
    ''' 文字列をBoolean型に変換する
    ''' </summary>
    ''' <param name="strParam"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ChengeBoolean(ByVal strParam As String) As Boolean

        ' Nothing compares equal to an empty string in Visual Basic, so both a missing flag and an
        ' empty flag give False instead of throwing.
        If strParam = "" Then
            Return False
        Else
            ' CType accepts True or False in any letter case, and numeric strings such as 0
            ' (False) or 1 (True); any other text throws InvalidCastException.
            Return CType(strParam, Boolean)
        End If

    End Function

End Class
End Namespace
