Imports DRADEVIO.bt.psa.v4.DataObjectV34
Imports DataObjectV401 = DRADEVIO.bt.psa.v4.DataObjectV401
Imports DataObjectV34 = DRADEVIO.bt.psa.v4.DataObjectV34
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common

Namespace V401toV34.Common
    ''' <summary>
    ''' Holds only Shared members, so its function is called through the class name and needs no
    ''' instance.
    ''' </summary>
    Public Class CCommon
        ''' <summary>
        ''' Maps the edit flag by member name, not by number, so the two enums may number their
        ''' members differently. A flag not listed here returns Nothing, which for an enum is its
        ''' zero value.
        ''' </summary>
        Public Shared Function GetEditFlag(ByVal objEditFlag As DataObjectV401.Device.Common.CEnumDefine.EEditFlag) As DataObjectV34.Device.Common.CEnumDefine.EEditFlag
            Dim Value As DataObjectV34.Device.Common.CEnumDefine.EEditFlag = Nothing
            ' Select Case compares the incoming value for exact equality with one member at a
            ' time, so a value made by ORing several members together reaches a case only if its
            ' number equals that member's number, and otherwise no case runs.
            Select Case objEditFlag
                Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.DefaultValue '= (1)	'DefaultValue(00000001),
                    ' Each branch names the same member on both sides, so the number written out
                    ' comes from the V34 enum even when it differs from the V401 number.
                    Value = DataObjectV34.Device.Common.CEnumDefine.EEditFlag.DefaultValue
                Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Delete
                    Value = DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Delete
                Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Modify
                    Value = DataObjectV34.Device.Common.CEnumDefine.EEditFlag.Modify
                Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.ModifyImportData
                    Value = DataObjectV34.Device.Common.CEnumDefine.EEditFlag.ModifyImportData
                Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.ModifyUserSpecified
                    Value = DataObjectV34.Device.Common.CEnumDefine.EEditFlag.ModifyUserSpecified
                Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.ModifyFlagOnly
                    Value = DataObjectV34.Device.Common.CEnumDefine.EEditFlag.ModifyFlagOnly
                Case DataObjectV401.Device.Common.CEnumDefine.EEditFlag.FactoryDefault
                    Value = DataObjectV34.Device.Common.CEnumDefine.EEditFlag.FactoryDefault
            End Select
            ' When no case matched, Value still holds zero, so a caller cannot tell an unmapped
            ' input from any V34 member numbered zero.
            Return Value
        End Function
    End Class
End Namespace
