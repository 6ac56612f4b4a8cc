' Maps edit flags from the v3.22 enum to the v3.0 enum, one member at a time, each to the member
' with the same name.
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device
Namespace V322toV30.Common
Public Class CCommon

    Public Shared Function GetEditFlag(ByVal objEditFlag As DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag) As v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag
        Dim res As v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag
        Select Case objEditFlag
            Case v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Default_
                res = v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Default_
            Case v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Delete
                res = v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Delete
            Case v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.None
                res = v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.None
            Case v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Registration
                res = v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Registration
            Case v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Remove
                res = v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Remove
            Case v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Renewal
                res = v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Renewal
            Case v4.DataObjectV322.Device.Common.CEnumDefine.EEditFlag.Skip
                res = v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Skip
            ' A value that matches no listed member, such as an integer cast into the enum, falls
            ' through here and leaves res at its default of zero. The v3.0 value whose number is 0
            ' is then returned instead of an error.
            Case Else
                'Nop
        End Select
        Return res

    End Function
End Class
End Namespace
