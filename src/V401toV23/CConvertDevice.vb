Imports V401 = DRADEVIO.bt.psa.v4.DataObjectV401
Imports V30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports V23 = DRADEVIO.bt.psa.v2.DataObjectV23

Namespace V401toV23
    Public Class CConvertDevice

#Region "Method"
        ''' <summary>
        ''' €’[î•ñƒNƒ‰ƒX(CDevice)•ÏŠ·ˆ—
        ''' </summary>
        ''' <param name="_Device"></param>
        ''' <returns></returns>
        ''' <remarks>GetDeviceInfo‚ÅŽæ“¾‚µ‚½‚à‚Ì‚ð•ÏŠ·</remarks>
        Public Shared Function DeviceToV23(ByVal _Device As V401.CDevice) As V23.CDevice
            ' The result is always a new object, and any v2.3 field not copied below keeps
            ' whatever the constructor gave it.
            Dim _setDevice As New V23.CDevice

            _setDevice.FWVersion = _Device.FWVersion
            _setDevice.HostAddress = _Device.HostAddress
            _setDevice.MacAddress = _Device.MacAddress
            _setDevice.ModelName = _Device.ModelName   '‚·‚³‚Ý
            _setDevice.SysName = _Device.SysName
            _setDevice.SysObjectId = _Device.SysObjectId
            Return _setDevice
        End Function

        ''' <summary>
        ''' €’[î•ñƒIƒuƒWƒFƒNƒg(CDeviceData)•ÏŠ·ˆ—
        ''' </summary>
        ''' <param name="source"></param>
        ''' <returns></returns>
        ''' <remarks>GetDeviceInfoData‚ÅŽæ“¾‚µ‚½‚à‚Ì‚ð•ÏŠ·</remarks>
        Public Shared Function DataDataToV23(ByVal source As V401.Device.CDeviceData) As V23.Device.CDeviceData
            'V30‚É•ÏŠ·
            Dim _Data As V30.Device.CDeviceData
            ' The v3.0 object only passes between the hops and goes straight to the v3.0-to-v2.3
            ' converter.
            _Data = V401toV30.CConvertDevice.DataDataToV30(source)
            'Ÿ‹Œ‚ÉŒÄ‚Ô
            Return DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V30toV23.CConvertDevice.DataDataToV23(_Data)
        End Function
#End Region
    End Class
End Namespace
