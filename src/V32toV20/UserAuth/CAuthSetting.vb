' Converts V32 user-authentication settings and Active Directory domain info down to the V20 model
' by chaining three existing converters in order: V32 to V30, V30 to V23, then V23 to V20. Neither
' method maps fields itself, so a field change belongs in the step converters.
Imports DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth
Imports DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth
Imports DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.UserAuth.Parameter
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth
Imports DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter

Namespace V32toV20.UserAuth

    Public Class CAuthSetting

        Public Shared Function ConvertItem( _
                ByVal source As v3.DataObjectV32.Device.UserAuth.CAuthSetting, _
              ByRef dest As v2.DataObject.Device.UserAuth.CAuthSetting _
              ) As v2.DataObject.Device.UserAuth.CAuthSetting

            ' copy contents
            Dim dataFrom As v3.DataObjectV32.Device.UserAuth.CAuthSetting = source
            ' Starts as Nothing so the first hop gets no existing target; the object that hop
            ' returns is what carries on to the next hop.
            Dim dataTo As v3.DataObjectV30.Device.UserAuth.CAuthSetting = Nothing
            dataTo = v4.DataConvertV401.UnityToUnity.V32toV30.UserAuth.CAuthSetting.ConvertItem(dataFrom, dataTo)
            Dim dataTo32 As v2.DataObjectV23.Device.UserAuth.CAuthSetting = Nothing
            dataTo32 = v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth.CAuthSetting.ConvertItem(dataTo, dataTo32)

            ' The caller's dest reaches only this last hop; the V30 and V23 intermediates are
            ' local and are not kept.
            Return v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CAuthSetting.ConvertItem(dataTo32, dest)

        End Function

        Public Shared Function ConvertList( _
          ByVal source As v3.DataObjectV32.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo _
          ) As v2.DataObject.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            ' The calls are nested, so the V32-to-V30 step runs first and its result feeds the
            ' V30-to-V23 step; a single domain-info object goes in and a single one comes out, not
            ' a collection.
            Dim tdataTo32 As v2.DataObjectV23.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo = v4.DataConvertV401.UnityToUnity.V30toV23.UserAuth.CAuthSetting.ConvertList( _
                                v4.DataConvertV401.UnityToUnity.V32toV30.UserAuth.CAuthSetting.ConvertList(source))
            Return v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CAuthSetting.ConvertList(tdataTo32)

        End Function

    End Class

End Namespace
