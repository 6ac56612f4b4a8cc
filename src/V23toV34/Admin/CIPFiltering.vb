' Converts IP filtering settings and their address range lists from V23 to V34. It runs the
' V23toV30 converter and then the V30toV34 converter, returning the second result. The V30 object
' is an intermediate created per call.
Imports KOV2 = DRADEVIO.bt.psa.v2.DataObjectV23
Imports KOV30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports KOV31 = DRADEVIO.bt.psa.v3.DataObjectV31
Imports KOV32 = DRADEVIO.bt.psa.v3.DataObjectV32
Imports KOV34 = DRADEVIO.bt.psa.v4.DataObjectV34
Imports KOV40 = DRADEVIO.bt.psa.v5.DataObjectV40
Imports KOV401 = DRADEVIO.bt.psa.v5.DataObjectV401

Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V23toV30
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V30toV34.Admin
Namespace V23toV34.Admin
Public Class CIPFiltering

  ''' <summary>
  ''' Only the final stage receives dest. The first stage is given Nothing, so it writes into no
  ''' caller object.
  ''' </summary>
  Public Shared Function ConvertItem( _
ByVal source As KOV2.Device.AdminSetting.Network.CIPFiltering, _
ByRef dest As KOV34.Device.AdminSetting.Network.CIPFiltering _
) As KOV34.Device.AdminSetting.Network.CIPFiltering
    '１）Ｖ23->Ｖ30
    Dim v30object As KOV30.Device.AdminSetting.Network.CIPFiltering = V23toV30.Admin.CIPFiltering.ConvertItem(source, Nothing)
    'Ｖ30->Ｖ34
    Dim v34object As KOV34.Device.AdminSetting.Network.CIPFiltering = V30toV34.Admin.CIPFiltering.ConvertItem(v30object, dest)
    Return v34object

  End Function

  ''' <summary>フィルタリング情報（IP・MACアドレス）コレクションの変換を行う（Ｖ23→Ｖ34）</summary>
  ''' <param name="source">データ変換元情報</param>
  ''' <returns>Webサービスオブジェクト</returns>
  Public Shared Function ConvertList( _
              ByVal source As KOV2.Device.AdminSetting.Network.Parameter.CFilteringAddressRange _
  ) As KOV34.Device.AdminSetting.Network.Parameter.CFilteringAddressRange

    ' Unlike ConvertItem, the list conversion takes no destination, and its result is whatever
    ' V30toV34 ConvertList returns.
    Dim item23to30 As KOV30.Device.AdminSetting.Network.Parameter.CFilteringAddressRange = V23toV30.Admin.CIPFiltering.ConvertList(source)
    Dim value30to34 As KOV34.Device.AdminSetting.Network.Parameter.CFilteringAddressRange = V30toV34.Admin.CIPFiltering.ConvertList(item23to30)
    Return value30to34

  End Function
End Class
End Namespace
