' Translates V40 edit flags to V31 edit flags by member name rather than by numeric value, so the
' mapping holds even if the two enums number their members differently.
Imports V40 = DRADEVIO.bt.psa.v4
Imports V31 = DRADEVIO.bt.psa.v3

Namespace V40toV31.Common

    ''' <summary>
	''' 共通項目をコンバート処理する
	''' </summary>
	''' <remarks></remarks>
	Public Class CCommon

		''' <summary>
		''' コンストラクタ
		''' </summary>
		''' <remarks></remarks>
		Public Sub New()
		End Sub


		''' <summary>
		''' EEditFlag変換
		''' </summary>
		''' <param name="objEditFlag"></param>
		''' <returns></returns>
		''' <remarks></remarks>
        Public Shared Function GetEditFlag(ByVal objEditFlag As V40.DataObjectV40.Device.Common.CEnumDefine.EEditFlag) As V31.DataObjectV31.Device.Common.CEnumDefine.EEditFlag
            ' retFlag starts at the default value of zero; a V40 value that matches none of the
            ' Case branches is returned as that zero value.
            Dim retFlag As V31.DataObjectV31.Device.Common.CEnumDefine.EEditFlag
			' Each of the ten listed V40 members maps to the identically named V31 member; for
			' example, Changed in V40 becomes Changed in V31, whatever numbers back them.
			Select Case objEditFlag

                Case V40.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Enable
					retFlag = V31.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Enable
                Case V40.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Disable
					retFlag = V31.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Disable
                Case V40.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.NotSelect
					retFlag = V31.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.NotSelect
                Case V40.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.DisableLock
					retFlag = V31.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.DisableLock
                Case V40.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.EnablePwdLock
					retFlag = V31.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.EnablePwdLock
                Case V40.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.EnableLock
					retFlag = V31.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.EnableLock
                Case V40.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.DisablePwdLock
					retFlag = V31.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.DisablePwdLock
                Case V40.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Added
					retFlag = V31.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Added
                Case V40.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Changed
					retFlag = V31.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Changed
                Case V40.DataObjectV40.Device.Common.CEnumDefine.EEditFlag.Unchanged
					retFlag = V31.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.Unchanged

            End Select
            ' A member added to the V40 enum needs its own Case above, otherwise it comes back as
            ' the zero default.
            Return retFlag
        End Function


    End Class
End Namespace
