' Translates a V30 edit flag into the V23 edit flag that has the same member name.
Imports DRADEVIO.bt.psa.v2
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.Common
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.AdminSetting.Permanent.Parameter
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v3.DataObjectV30

Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common

Namespace V30toV23.Common
Public Class CCommon

    ''' <summary>
    ''' V3.0からEditFlagを変換するメソッド
    ''' </summary>
    ''' <param name="objEditFlag">V3.0のEditFlag</param>
    ''' <returns>V2.3のEditFlag</returns>
    Public Overloads Shared Function GetEditFlag(ByVal objEditFlag As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag) As DRADEVIO.bt.psa.v2.DataObjectV23.Device.Common.CEnumDefine.EEditFlag

        ' Matching is by member name, not by numeric value, so the mapping holds even if the two
        ' enums number their members differently; for example, V30 Renew always yields V23 Renew.
        ' A value that matches none of the seven cases leaves the Select without a Return, so the
        ' function returns the V23 enum's default, the value zero.
        Select Case objEditFlag
            Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Change
                Return DRADEVIO.bt.psa.v2.DataObjectV23.Device.Common.CEnumDefine.EEditFlag.Change
            Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.NonEdit
                Return DRADEVIO.bt.psa.v2.DataObjectV23.Device.Common.CEnumDefine.EEditFlag.NonEdit
            Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Renew
                Return DRADEVIO.bt.psa.v2.DataObjectV23.Device.Common.CEnumDefine.EEditFlag.Renew
            Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.AlreadyRegistration
                Return DRADEVIO.bt.psa.v2.DataObjectV23.Device.Common.CEnumDefine.EEditFlag.AlreadyRegistration
            Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.AsProvided
                Return DRADEVIO.bt.psa.v2.DataObjectV23.Device.Common.CEnumDefine.EEditFlag.AsProvided
            Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.RegistrationNew
                Return DRADEVIO.bt.psa.v2.DataObjectV23.Device.Common.CEnumDefine.EEditFlag.RegistrationNew
            Case DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Refresh
                Return DRADEVIO.bt.psa.v2.DataObjectV23.Device.Common.CEnumDefine.EEditFlag.Refresh
        End Select

    End Function

End Class
End Namespace
