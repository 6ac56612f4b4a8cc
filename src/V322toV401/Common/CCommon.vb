' Shared helpers for the V322-to-V401 converters. One maps the edit flag enumeration member by
' member between the two models. The other turns the string flags of the V322 model into the
' Booleans used by the V401 model.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV401

Namespace V322toV401.Common

    Public Class CCommon

        ''' <summary>
        ''' 編集フラグの変換
        ''' </summary>
        ''' <param name="objEditFlag">変換前の編集フラグ</param>
        ''' <returns>変換後の編集フラグ</returns>
        Public Shared Function GetEditFlag(ByVal objEditFlag As DataObjectV322.Device.Common.CEnumDefine.EEditFlag) As DataObjectV401.Device.Common.CEnumDefine.EEditFlag

            ' If objEditFlag matches none of the seven cases, no branch assigns this variable, so
            ' the function returns the default value of the V401 enumeration.
            Dim enmEditFlag As DataObjectV401.Device.Common.CEnumDefine.EEditFlag

            Select Case objEditFlag
                Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Update
                    enmEditFlag = DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Update
                Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.None
                    enmEditFlag = DataObjectV401.Device.Common.CEnumDefine.EEditFlag.None
                Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Insert
                    enmEditFlag = DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Insert
                Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.UpdateInsert
                    enmEditFlag = DataObjectV401.Device.Common.CEnumDefine.EEditFlag.UpdateInsert
                Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Null
                    enmEditFlag = DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Null
                Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Delete
                    enmEditFlag = DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Delete
                Case DataObjectV322.Device.Common.CEnumDefine.EEditFlag.DeleteInsert
                    enmEditFlag = DataObjectV401.Device.Common.CEnumDefine.EEditFlag.DeleteInsert
            End Select

            Return enmEditFlag

        End Function 'GetEditFlag

        ''' <summary>
        ''' boolean変換
        ''' </summary>
        ''' <param name="strParam">変換前の値 空文字の場合、Falseとして扱う</param>
        ''' <returns>変換後の値</returns>
        ''' <remarks>只の型変換なので、検証しないけど。</remarks>
        Public Shared Function ChengeBoolean(ByVal strParam As String) As Boolean
            ' In Visual Basic a Nothing string compares equal to "", so both Nothing and an empty
            ' string give False. Any other text goes through CBool, which accepts "True" or
            ' "False" in any case or numeric text (nonzero is True), and throws
            ' InvalidCastException for anything else.
            If strParam = "" Then
                Return False
            Else
                Return CBool(strParam)
            End If
        End Function 'ChengeBoolean


    End Class
End Namespace
