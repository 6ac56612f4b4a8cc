' Provides whole-device and device-data conversion from V3.2.2 to V34 by forwarding each call to
' the CConvertDevice class in the DataConvertV34 namespace, which does the work.
Option Explicit On 
Option Strict On

Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device
Imports DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV34.Address

Namespace V322toV34
    Public Class CConvertDevice
        
#Region "デバイス種別"
        
        '''********************************************************************************
        ''' <summary>
        ''' 機能     : デバイス全体変換
        ''' </summary>
        ''' <param name="_Device">V3.2.2形式のデバイス情報</param>
        ''' <remarks>
        ''' 履歴  : 2013.09.26   V40追加
        '''********************************************************************************
        Public Overloads Shared Function DeviceToV34(ByVal _Device As DataObjectV322.CDevice) As DataObjectV34.CDevice

            ' The target class has the same name as this one, so it is reached through its full
            ' namespace, and its result is returned unchanged.
            Return DataConvertV34.UnityToUnity.V322toV34.CConvertDevice.DeviceToV34(_Device)

        End Function
        
        
#End Region
        
#Region "デバイス部"
        
        '''********************************************************************************
        ''' <summary>
        ''' 機能     : データ部の変換
        ''' </summary>
        ''' <param name="source">V3.2.2形式のデータ部</param>
        ''' <remarks>
        ''' 履歴  : 2013.09.26   V40追加
        '''********************************************************************************
        Public Overloads Shared Function DataDataToV34(ByVal source As DataObjectV322.Device.CDeviceData) As DataObjectV34.Device.CDeviceData

            ' Device data is forwarded in the same way, so both entry points use one conversion
            ' implementation.
            Return DataConvertV34.UnityToUnity.V322toV34.CConvertDevice.DataDataToV34(source)

        End Function

#End Region

    End Class

End Namespace
