' Maps the V3.4 edit-flag enum to the V3.0 enum by its integer value.
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common

Namespace V34toV30.Common
  ''' <summary>
  ''' 共通変換
  ''' </summary>
  Public Class CCommon

    ''' <summary>
    ''' EditFlagの変換
    ''' </summary>
    ''' <param name="objEditFlag">変換もとのEFlag</param>
    Public Shared Function GetEditFlag(ByVal objEditFlag As v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag) As v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag
      Dim returnEditFlag As v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag
      ' Values 0 to 6 are cast across unchanged, so 4 becomes V3.0 value 4. Any other value, such
      ' as 7, matches no case and returns the enum's default 0.
      Select Case CInt(objEditFlag)
        Case 1, 0, 2, 3, 4, 5, 6
          returnEditFlag = CType(CInt(objEditFlag), v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag)
      End Select
      Return returnEditFlag
    End Function

  End Class
End Namespace
