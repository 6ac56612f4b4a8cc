' Provides stateless helpers for V23 to V34 conversion: an edit flag mapping between the two enum
' types and a string-to-Boolean parser.
Imports KOV2 = DRADEVIO.bt.psa.v2.DataObjectV23
Imports KOV30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports KOV31 = DRADEVIO.bt.psa.v3.DataObjectV31
Imports KOV32 = DRADEVIO.bt.psa.v3.DataObjectV32
Imports KOV34 = DRADEVIO.bt.psa.v4.DataObjectV34
Imports KOV40 = DRADEVIO.bt.psa.v5.DataObjectV40
Imports KOV401 = DRADEVIO.bt.psa.v5.DataObjectV401

Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30


Namespace V23toV34.Common
Public Class CCommon

  ''' <summary>
  ''' Maps each V23 edit flag to the V34 member of the same name. A value with no matching Case
  ''' falls out of the Select, and the function then returns the enum's zero value without raising
  ''' an error.
  ''' </summary>
  Public Shared Function GetEditFlag(ByVal objEditFlag As KOV2.Device.Common.CEnumDefine.EEditFlag) As KOV34.Device.Common.CEnumDefine.EEditFlag

    '区分をそのままモデル変換する
    Select Case objEditFlag

      Case KOV2.Device.Common.CEnumDefine.EEditFlag.None      '無
        Return KOV34.Device.Common.CEnumDefine.EEditFlag.None

      Case KOV2.Device.Common.CEnumDefine.EEditFlag.Add       '追加
        Return KOV34.Device.Common.CEnumDefine.EEditFlag.Add

      Case KOV2.Device.Common.CEnumDefine.EEditFlag.Replace   '変更
        Return KOV34.Device.Common.CEnumDefine.EEditFlag.Replace

      Case KOV2.Device.Common.CEnumDefine.EEditFlag.Remove   '削除
        Return KOV34.Device.Common.CEnumDefine.EEditFlag.Remove

      Case KOV2.Device.Common.CEnumDefine.EEditFlag.Import                '取込
        Return KOV34.Device.Common.CEnumDefine.EEditFlag.Import

      Case KOV2.Device.Common.CEnumDefine.EEditFlag.Export                '書出
        Return KOV34.Device.Common.CEnumDefine.EEditFlag.Export

      Case KOV2.Device.Common.CEnumDefine.EEditFlag.Test                  '確認
        Return KOV34.Device.Common.CEnumDefine.EEditFlag.Test

    End Select

  End Function

  ''' <summary>
  ''' "1"→"True" , "0"→"False" 変換
  ''' </summary>
  Public Shared Function ChengeBoolean(ByVal strParam As String) As Boolean
    ' In Visual Basic, comparing Nothing with "" is True, so a null string also yields False.
    If strParam = "" Then
      Return False
    Else
      ' CBool accepts "True" or "False" in any case, as well as numeric text. For example, "1"
      ' gives True, "0" gives False and "2" gives True, while other text throws
      ' InvalidCastException.
      Return CBool(strParam)
    End If
  End Function
End Class
End Namespace
