Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth
Imports DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter

Namespace V40toV20.UserAuth
    ''' <summary>
    ''' Converts user authentication settings from V40 to V20 in three ordered steps: V40 to V30,
    ''' V30 to V23, then V23 to V20.
    ''' </summary>
    Public Class CAuthSetting
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CAuthSetting, ByRef dest As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CAuthSetting) As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CAuthSetting
            '============================================
            'Purpose  :NONE(Class definitions have no thread.)
            '          
            'Parameter:source Namespace DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.CAuthSetting
            '          dest Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CAuthSetting
            '
            'Return   :dest Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CAuthSetting
            '
            'Discript :translate CMD_UserAuth_AuthSetting/CMD_UserAuth_Sync class 
            '============================================
            Dim result As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.CAuthSetting = Nothing
            Dim _V23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CAuthSetting = Nothing
            Dim _V30Dest As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CAuthSetting = Nothing
            Dim _V30 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.CAuthSetting = Nothing
            Dim _V23Dest As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.CAuthSetting = Nothing

            ' Each step takes the previous step's output, so the order cannot change. _V30Dest and
            ' _V23Dest stay Nothing, so the middle steps create their own objects. Only the
            ' caller's dest reaches the V23 to V20 step.
            _V30 = V40toV30.UserAuth.CAuthSetting.ConvertItem(source, _V30Dest)

            _V23 = V30toV23.UserAuth.CAuthSetting.ConvertItem(_V30, _V23Dest)

            ' dest is ByRef, so whatever the V23toV20 step assigns to it is also seen by the
            ' caller.
            result = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CAuthSetting.ConvertItem(_V23, dest)

            Return result
        End Function

        ''' <summary>
        ''' The Active Directory domain info goes through the same three steps. No destination is
        ''' passed in, so the result is whatever the V23toV20 step returns.
        ''' </summary>
        Public Shared Function ConvertList(ByVal source As CActiveDirectoryDomainInfo) As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo

            '============================================
            'Purpose  :NONE(Class definitions have no thread.)
            '          
            'Parameter:source Namespace DRADEVIO.bt.psa.v4.DataObjectV40.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            '
            'Return   :Namespace DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo
            '
            'Discript :CMD_UserAuth_AuthSetting/CActiveDirectoryDomainInfo
            '============================================
            Dim result As DRADEVIO.bt.psa.v2.DataObject.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo = Nothing
            Dim _63toV23 As DRADEVIO.bt.psa.v2.DataObjectV23.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo = Nothing
            Dim _66 As DRADEVIO.bt.psa.v3.DataObjectV30.Device.UserAuth.Parameter.CActiveDirectoryDomainInfo = Nothing

            _66 = V40toV30.UserAuth.CAuthSetting.ConvertList(source)

            _63toV23 = V30toV23.UserAuth.CAuthSetting.ConvertList(_66)

            result = DRADEVIO.bt.psa.v2.DataConvertV23.UnityToUnity.V23toV20.UserAuth.CAuthSetting.ConvertList(_63toV23)

            Return result
        End Function

    End Class

End Namespace
