' Converts common V23 values to V30; edit-flag mapping is delegated, while string-to-Boolean
' parsing is done locally.
Imports DefV23 = DRADEVIO.bt.psa.v2.DataObjectV23.Device.Common
Imports DefV30 = DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common

Imports ConvV23 = DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V23toV30.Common.CCommon

Namespace V23toV30.Common
    ''' <summary>
    ''' 共通型変換クラス(CCommon)
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CCommon

        ''' <summary>
        ''' 編集フラグをV23からV30に変換する
        ''' </summary>
        ''' <param name="objEditFlag"></param>
        ''' <returns></returns>
         Public Shared Function GetEditFlag(objEditFlag As DefV23.CEnumDefine.EEditFlag) As DefV30.CEnumDefine.EEditFlag
             ' The enum mapping lives entirely in the delegate, and no value is checked here.
             Return ConvV23.GetEditFlag(objEditFlag)
         End Function

        ''' <summary>
        ''' 型変換処理
        ''' </summary>
        ''' <param name="strParam"></param>
        ''' <returns></returns>
         Public Shared Function ChengeBoolean(strParam As String) As Boolean
             Dim retbool As Boolean

             ' In Visual Basic, an = comparison with "" is also true for Nothing, so both null and
             ' empty give False without reaching CBool.
             If strParam = "" Then
                 retbool = False
             Else
                 ' CBool accepts True or False in any case and numeric text, so "1" gives True and
                 ' "0" gives False. Other text such as "abc" throws InvalidCastException, which is
                 ' not caught here.
                 retbool = CBool(strParam)
             End If

             Return retbool
         End Function
    End Class
End Namespace
