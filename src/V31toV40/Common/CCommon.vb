' Holds two stateless shared helpers used by the 3.1-to-4.0 user-authentication converters. One
' maps an edit-flag enumeration value between the two versions, member by member. The other turns
' the text-valued switches of the 3.1 objects into Booleans. Because nothing is stored between
' calls, they can be used in any order.
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v4.DataObjectV40
Imports DRADEVIO.bt.psa.v4.BackupV40
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device

Namespace V31toV40.Common

    ''' <summary>Common 共通クラス</summary>
    ''' <remarks></remarks>
    Public Class CCommon

        ''' <summary>EditFlag の取得</summary>
        ''' <param name="objEditFlag">編集フラグ</param>
        ''' <returns>編集フラグ</returns>
        ''' <remarks></remarks>
        Public Shared Function GetEditFlag(ByVal objEditFlag As DataObjectV31.Device.Common.CEnumDefine.EEditFlag) As DataObjectV40.Device.Common.CEnumDefine.EEditFlag

            ' If the incoming value matches none of the seven cases below, no branch runs. This
            ' variable then keeps its default, the enum value zero, and that value is what gets
            ' returned.
            Dim enmEditFlag As DataObjectV40.Device.Common.CEnumDefine.EEditFlag

            Select Case objEditFlag
                Case DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Edit
                    enmEditFlag = DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Edit
                Case DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Add
                    enmEditFlag = DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Add
                Case DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Del
                    enmEditFlag = DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Del
                Case DataObjectV31.Device.Common.CEnumDefine.EEditFlag.AddEditSkip
                    enmEditFlag = DataObjectV40.Device.Common.CEnumDefine.EEditFlag.AddEditSkip
                Case DataObjectV31.Device.Common.CEnumDefine.EEditFlag.AddDeleteSkip
                    enmEditFlag = DataObjectV40.Device.Common.CEnumDefine.EEditFlag.AddDeleteSkip
                Case DataObjectV31.Device.Common.CEnumDefine.EEditFlag.EditDeleteSkip
                    enmEditFlag = DataObjectV40.Device.Common.CEnumDefine.EEditFlag.EditDeleteSkip
                Case DataObjectV31.Device.Common.CEnumDefine.EEditFlag.AddEditDeleteSkip
                    enmEditFlag = DataObjectV40.Device.Common.CEnumDefine.EEditFlag.AddEditDeleteSkip
            End Select

            ' Each named 3.1 member maps to the 4.0 member of the same name, for example Add to
            ' Add and AddEditSkip to AddEditSkip.
            Return enmEditFlag

        End Function

        ''' <summary>ChengeBoolean</summary>
        ''' <param name="strParam">変換</param>
        ''' <returns>変換後Boolean</returns>
        ''' <remarks></remarks>
        Public Shared Function ChengeBoolean(ByVal strParam As String) _
        As Boolean

            ' An empty string would make CBool throw, so it is read as off. VB string equality
            ' also treats Nothing as equal to "", so a null setting returns False too.
            If strParam = "" Then
                Return False
            Else
                ' CBool accepts "True" or "False" in any letter case, or a numeric string where
                ' "0" gives False and any other number, such as "1", gives True. Any other text
                ' raises InvalidCastException.
                Return CBool(strParam)
            End If

        End Function

    End Class

End Namespace
