Namespace V20toV30.Common

    Public Class CCommon
        Public Shared Function GetEditFlag(ByVal objEditFlag As DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine.EEditFlag) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag

        End Function
    End Class


End Namespace
