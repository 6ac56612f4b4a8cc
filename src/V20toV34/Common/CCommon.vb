Imports DRADEVIO.bt.psa.v4.DataObjectV34
Imports DRADEVIO.bt.psa.v2.DataObject.Device.Common

Namespace V20toV34.Common
    ''' <summary>
    ''' Holds helpers shared by the V20-to-V34 converters in this namespace.
    ''' </summary>
    Public Class CCommon
        ''' <summary>
        ''' Get editflag from the version 2
        ''' </summary>
        ''' <param name="objEditFlag"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetEditFlag(ByVal objEditFlag As DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine.EEditFlag) _
        As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag
        End Function
    End Class
End Namespace
