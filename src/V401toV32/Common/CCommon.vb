' Translates the V401 edit-flag enumeration into the V32 one, member by member by name.
Namespace V401toV32.Common
Public Class CCommon
#Region "Methods"

    ''' <summary>
    ''' Each of the seven V401 members maps to the V32 member of the same name, for example eDelete
    ''' to eDelete. Matching case by case rather than casting keeps the result right even if the two
    ''' enums number their members differently. A value that matches no case leaves eRet at its
    ''' default, the V32 enum's zero value.
    ''' </summary>
    Public Shared Function GetEditFlag(ByVal objEditFlag As  DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag) As  DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag
        Dim eRet As  DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag
        Select Case objEditFlag
            Case  DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eEdit
                eRet =  DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.eEdit
            Case  DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eNone
                eRet =  DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.eNone
            Case  DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eNew
                eRet =  DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.eNew
            Case  DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eDelete
                eRet =  DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.eDelete
            Case  DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eInherit
                eRet =  DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.eInherit
            Case  DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eCancel
                eRet =  DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.eCancel
            Case  DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.eReplace
                eRet =  DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine.EEditFlag.eReplace
        End Select

        Return eRet
    End Function
#End Region
End Class
End Namespace
