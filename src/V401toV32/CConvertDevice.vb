' Entry points that turn V401 device objects into their V32 counterparts. DeviceToV32 copies the
' identity fields of a device. DataDataToV32 assembles the address book and authentication data by
' handing each collection to the Address and UserAuth converters, and it always returns a newly
' built object.
Namespace V401toV32
Public Class CConvertDevice
#Region "Methods"
    ''' <summary>
    ''' Copies firmware version, host and MAC address, model, system name and system object id into
    ''' a new V32 device; no other field is set from the source.
    ''' </summary>
    Public shared Function DeviceToV32(ByVal _Device As  DRADEVIO.bt.psa.v4.DataObjectV401.CDevice) As  DRADEVIO.bt.psa.v3.DataObjectV32.CDevice
        Dim _DeviceReturn As  DRADEVIO.bt.psa.v3.DataObjectV32.CDevice = New  DRADEVIO.bt.psa.v3.DataObjectV32.CDevice
        _DeviceReturn.FWVersion = _Device.FWVersion
        _DeviceReturn.HostAddress = _Device.HostAddress
        _DeviceReturn.MacAddress = _Device.MacAddress
        _DeviceReturn.ModelName = _Device.ModelName
        _DeviceReturn.SysName = _Device.SysName
        _DeviceReturn.SysObjectId = _Device.SysObjectId
        Return _DeviceReturn
    End Function
    Public shared Function DataDataToV32(ByVal _DeviceData As  DRADEVIO.bt.psa.v4.DataObjectV401.Device.CDeviceData) As  DRADEVIO.bt.psa.v3.DataObjectV32.Device.CDeviceData
        Dim _DeviceDataReturn As  DRADEVIO.bt.psa.v3.DataObjectV32.Device.CDeviceData = New  DRADEVIO.bt.psa.v3.DataObjectV32.Device.CDeviceData
        ' The V32 Address is created unconditionally, so callers get an empty address block even
        ' when the source has none.
        _DeviceDataReturn.Address = New  DRADEVIO.bt.psa.v3.DataObjectV32.Device.CAddress
        ' Each collection is converted only when present, so a missing source collection leaves
        ' the value the new CAddress started with.
        If _DeviceData.Address IsNot Nothing Then
            If _DeviceData.Address.AbbrCollection IsNot Nothing Then
                _DeviceDataReturn.Address.AbbrCollection = Address.CAbbr.CreateCollection(_DeviceData.Address.AbbrCollection)
            End If
            If _DeviceData.Address.GroupAbbrCollection IsNot Nothing Then
                _DeviceDataReturn.Address.GroupAbbrCollection = Address.CGroupAbbr.Convert(_DeviceData.Address.GroupAbbrCollection)
            End If
            If _DeviceData.Address.ProgramKeyCollection IsNot Nothing Then
                _DeviceDataReturn.Address.ProgramKeyCollection = Address.CProgramKey.Convert(_DeviceData.Address.ProgramKeyCollection)
            End If
        End If
        ' Unlike Address, Authentication is created only when the source has one. AuthSetting is
        ' converted with a Nothing destination, so ConvertItem builds a fresh object for it.
        If _DeviceData.Authentication IsNot Nothing Then
            _DeviceDataReturn.Authentication = New  DRADEVIO.bt.psa.v3.DataObjectV32.Device.CAuthentication
            _DeviceDataReturn.Authentication.AuthSetting = UserAuth.CAuthSetting.ConvertItem(_DeviceData.Authentication.AuthSetting, Nothing)
            If _DeviceData.Authentication.UserCollection IsNot Nothing Then
                _DeviceDataReturn.Authentication.UserCollection = UserAuth.CUser.CreateCollection(_DeviceData.Authentication.UserCollection)
            End If
            If _DeviceData.Authentication.TrackCollection IsNot Nothing Then
                _DeviceDataReturn.Authentication.TrackCollection = UserAuth.CTrack.CreateCollection(_DeviceData.Authentication.TrackCollection)
            End If
        End If
        Return _DeviceDataReturn
    End Function
#End Region

End Class
End Namespace
