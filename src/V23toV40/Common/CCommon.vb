' Holds shared helpers used during conversion. One maps a V2.3 edit flag to the V4.0 edit flag,
' and the other turns text into a Boolean, treating an empty string as False.
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag
Namespace V23toV40.Common
    Public Class CCommon

        ''' <summary>V2.3 の EditFlag を V4のEditFlagに変換する関数（数値は同じだけど念のため）</summary>
        ''' <param name="objEditFlag">変換元EditFlag</param>
        ''' <returns>V4のEditFlag</returns>
        Public Shared Function GetEditFlag(ByVal objEditFlag As DRADEVIO.bt.psa.v2.DataObjectV23.Device.Common.CEnumDefine.EEditFlag) As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag
            '返り値のインスタンスを作成
            Dim editFlag As DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag = Nothing

            ' Matching is by member name, not by numeric value, so V2.3 Move maps to V4.0 Move
            ' even if the two enums number it differently. A value matching none of the seven
            ' cases leaves editFlag at the enum's default zero value, set by Nothing.
            Select Case objEditFlag
                Case DRADEVIO.bt.psa.v2.DataObjectV23.Device.Common.CEnumDefine.EEditFlag.Delete '*Deleteリクエスト
                    editFlag = DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Delete
                Case DRADEVIO.bt.psa.v2.DataObjectV23.Device.Common.CEnumDefine.EEditFlag.Nochange '*データなし
                    editFlag = DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Nochange
                Case DRADEVIO.bt.psa.v2.DataObjectV23.Device.Common.CEnumDefine.EEditFlag.Move '*移動リクエスト
                    editFlag = DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Move
                Case DRADEVIO.bt.psa.v2.DataObjectV23.Device.Common.CEnumDefine.EEditFlag.New_ '*新規追加リクエスト
                    editFlag = DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.New_
                Case DRADEVIO.bt.psa.v2.DataObjectV23.Device.Common.CEnumDefine.EEditFlag.Update '*更新リクエスト
                    editFlag = DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Update
                Case DRADEVIO.bt.psa.v2.DataObjectV23.Device.Common.CEnumDefine.EEditFlag.Requested '*依頼登録
                    editFlag = DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Requested
                Case DRADEVIO.bt.psa.v2.DataObjectV23.Device.Common.CEnumDefine.EEditFlag.Arrival '*取得完了リクエスト
                    editFlag = DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Arrival
            End Select

            Return editFlag

        End Function

        Public Shared Function ChengeBoolean(ByVal strParam As String) As Boolean
            Dim retParam As Boolean

            ' In Visual Basic a Nothing string also compares equal to "", so both Nothing and the
            ' empty string give False without reaching CBool.
            If strParam = "" Then
                retParam = False
            Else
                ' CBool accepts "True" or "False" in any letter case, and also numeric text, where
                ' "0" gives False and "5" gives True. Other text throws InvalidCastException.
                retParam = CBool(strParam)
            End If

            Return retParam

        End Function


    End Class
End Namespace
