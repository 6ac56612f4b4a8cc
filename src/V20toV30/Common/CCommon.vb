Namespace V20toV30.Common

    Public Class CCommon
        ''' <summary>
        ''' Translates by member name rather than by numeric value, so the result stays correct even
        ''' if the two enumerations number their members differently; for example, a v2 Renew comes
        ''' back as v3 Renew.
        ''' </summary>
        Public Shared Function GetEditFlag(ByVal objEditFlag As DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine.EEditFlag) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag
            ' Seven members are matched explicitly. Any other value, such as a number cast into
            ' the v2 type, matches no case, so the function falls off its end and returns the v3
            ' enumeration's default, which is zero.
            Select Case objEditFlag
                Case DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine.EEditFlag.Change
                    Return DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Change
                Case DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine.EEditFlag.NonEdit
                    Return DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.NonEdit
                Case DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine.EEditFlag.Renew
                    Return DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Renew
                Case DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine.EEditFlag.AlreadyRegistration
                    Return DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.AlreadyRegistration
                Case DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine.EEditFlag.AsProvided
                    Return DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.AsProvided
                Case DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine.EEditFlag.RegistrationNew
                    Return DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.RegistrationNew
                Case DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine.EEditFlag.Refresh
                    Return DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Refresh
            End Select
        End Function
    End Class


End Namespace
