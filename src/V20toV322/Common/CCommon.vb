Imports no322 = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common
Imports no20 = DRADEVIO.bt.psa.v2.DataObject.Device.Common

Namespace V20toV322.Common
    Public Class CCommon



        ''' <summary>
        ''' 編集状態を取得
        ''' </summary>
        Public Shared Function GetEditFlag(ByVal objEditFlag As no20.CEnumDefine.EEditFlag) As no322.CEnumDefine.EEditFlag
            Dim intResult As no322.CEnumDefine.EEditFlag

            Return intResult
        End Function


    End Class
End Namespace
