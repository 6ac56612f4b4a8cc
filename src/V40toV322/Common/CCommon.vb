' Converts edit-state enum values from the V40 data object model to the V322 model, and turns
' string flags into Boolean values. The converters in this namespace call these two stateless
' shared functions once per field.
Imports V322 = DRADEVIO.bt.psa.v4.DataObjectV322
Imports V40 = DRADEVIO.bt.psa.v4.DataObjectV40

Namespace V40toV322.Common

    ''' <summary>
    ''' 変換共通クラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CCommon

        ''' <summary>
        ''' 編集状態を変換する
        ''' </summary>
        ''' <param name="objEditFlag">変換元</param>
        ''' <returns>編集フラグ</returns>
        ''' <remarks></remarks>
        Public Shared Function GetEditFlag(ByVal objEditFlag As V40.Device.Common.CEnumDefine.EEditFlag) As V322.Device.Common.CEnumDefine.EEditFlag

            ' Starts as Nothing, which is the enum's default value. A source value that no Case
            ' matches falls through Case Else, and that default is returned.
            Dim tmpEditFlag As V322.Device.Common.CEnumDefine.EEditFlag = Nothing

            ' Each member is mapped to the member of the same name, not by its numeric value, so
            ' the two enums can number their members differently.
            Select Case objEditFlag
                Case V40.Device.Common.CEnumDefine.EEditFlag.Add
                    tmpEditFlag = V322.Device.Common.CEnumDefine.EEditFlag.Add

                Case V40.Device.Common.CEnumDefine.EEditFlag.No
                    tmpEditFlag = V322.Device.Common.CEnumDefine.EEditFlag.No

                Case V40.Device.Common.CEnumDefine.EEditFlag.None
                    tmpEditFlag = V322.Device.Common.CEnumDefine.EEditFlag.None

                Case V40.Device.Common.CEnumDefine.EEditFlag.Remove
                    tmpEditFlag = V322.Device.Common.CEnumDefine.EEditFlag.Remove

                Case V40.Device.Common.CEnumDefine.EEditFlag.Replace
                    tmpEditFlag = V322.Device.Common.CEnumDefine.EEditFlag.Replace

                Case V40.Device.Common.CEnumDefine.EEditFlag.Select
                    tmpEditFlag = V322.Device.Common.CEnumDefine.EEditFlag.Select

                Case V40.Device.Common.CEnumDefine.EEditFlag.Update
                    tmpEditFlag = V322.Device.Common.CEnumDefine.EEditFlag.Update

                Case V40.Device.Common.CEnumDefine.EEditFlag.Delete
                    tmpEditFlag = V322.Device.Common.CEnumDefine.EEditFlag.Delete

                Case V40.Device.Common.CEnumDefine.EEditFlag.Execute
                    tmpEditFlag = V322.Device.Common.CEnumDefine.EEditFlag.Execute

                Case Else

            End Select
            Return tmpEditFlag
        End Function

        ''' <summary>
        ''' 文字列ブール値到ブール値変換メソッド
        ''' </summary>
        ''' <param name="strParam"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ChengeBoolean(ByVal strParam As String) As Boolean

            ' An empty string gives False so that CBool never sees it. Nothing also takes this
            ' branch, because VB's string "=" treats Nothing as equal to "".
            If strParam = "" Then
                Return False
            End If

            ' CBool accepts "True" or "False" in any letter case and numeric text, where any
            ' nonzero number gives True. Any other text throws InvalidCastException.
            Return CBool(strParam)
        End Function

    End Class
End Namespace
