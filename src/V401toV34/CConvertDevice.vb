' Maps a V401 device and its device data to the V34 object model. DeviceToV34 copies only the
' identifying fields of the device. DataDataToV34 rebuilds the address book and authentication
' parts by delegating each collection to its own converter class in the V401toV34 namespace. Every
' other V34 field is left as the new object's constructor sets it.
Imports DRADEVIO.bt.psa.v4.DataObjectV34
Imports DRADEVIO.bt.psa.v4.DataObjectV34.Device
Imports CConvertDeviceDeviceV401 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V401toV34
Imports DataObjectV401 = DRADEVIO.bt.psa.v4.DataObjectV401
Imports DataObjectV34 = DRADEVIO.bt.psa.v4.DataObjectV34
Imports DataObjectV40 = DRADEVIO.bt.psa.v4.DataObjectV40


Namespace V401toV34

    Public Class CConvertDevice

#Region "Constructor"

#End Region

#Region "Function"
        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''     Convert device to version 3.4</summary>
        ''' <param name="_Device">
        '''     The device is converted</param>
        ''' <returns>
        '''     Device has version 3.4</returns>
        ''' -----------------------------------------------------------------------------
        Public Shared Function DeviceToV34(ByVal _Device As DataObjectV401.CDevice) As DataObjectV34.CDevice
            ' Only the firmware version, host and MAC address, model name, system name and system
            ' object id are carried over. Each call returns a new V34 device, and the source is
            ' only read.
            Dim objDevice As New DataObjectV34.CDevice()

            objDevice.FWVersion = _Device.FWVersion
            objDevice.HostAddress = _Device.HostAddress
            objDevice.MacAddress = _Device.MacAddress
            objDevice.ModelName = _Device.ModelName
            objDevice.SysName = _Device.SysName
            objDevice.SysObjectId = _Device.SysObjectId
            Return objDevice

        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        '''     Convert DeviceData to version 3.4</summary>
        ''' <param name="_DeviceData">
        '''     The device is converted</param>
        ''' <returns>
        '''     DeviceData has version 3.4</returns>
        ''' -----------------------------------------------------------------------------
        Public Shared Function DataDataToV34(ByVal _DeviceData As DataObjectV401.Device.CDeviceData) As DataObjectV34.Device.CDeviceData
            ' Always returns a new object. The source argument itself must not be Nothing, though
            ' its Address and Authentication may be.
            Dim _DeviceDataV34 As New DataObjectV34.Device.CDeviceData()

            '==========================================================
            'Address.
            _DeviceDataV34.Address = New CAddress()
            ' Address is always set to a new CAddress, even when the source has no Address, so the
            ' result never carries a Nothing Address. Each of the three collections is converted
            ' only when present; otherwise it keeps whatever CAddress starts with.
            If Not _DeviceData.Address Is Nothing Then
                If Not _DeviceData.Address.AbbrCollection Is Nothing Then
                    _DeviceDataV34.Address.AbbrCollection = bt.psa.v4.DataConvertV401.UnityToUnity.V401toV34.Address.CAbbr.CreateCollection(_DeviceData.Address.AbbrCollection)
                End If
                If Not _DeviceData.Address.GroupAbbrCollection Is Nothing Then
                    _DeviceDataV34.Address.GroupAbbrCollection = bt.psa.v4.DataConvertV401.UnityToUnity.V401toV34.Address.CGroupAbbr.Convert(_DeviceData.Address.GroupAbbrCollection)
                End If
                If Not _DeviceData.Address.ProgramKeyCollection Is Nothing Then
                    _DeviceDataV34.Address.ProgramKeyCollection = bt.psa.v4.DataConvertV401.UnityToUnity.V401toV34.Address.CProgramKey.Convert(_DeviceData.Address.ProgramKeyCollection)
                End If
            End If

            '==========================================================
            'Authentication.
            If Not _DeviceData.Authentication Is Nothing Then
                ' Unlike Address, Authentication is created only when the source has one;
                ' otherwise the V34 field keeps its constructor value.
                _DeviceDataV34.Authentication = New DataObjectV34.Device.CAuthentication
                With _DeviceDataV34.Authentication
                    ' AuthSetting is converted with Nothing as the destination, so
                    ' CAuthSetting.ConvertItem builds a fresh V34 setting. Unlike the two
                    ' collections it is not checked here, and ConvertItem reads from it directly,
                    ' so the source must have one.
                    .AuthSetting = bt.psa.v4.DataConvertV401.UnityToUnity.V401toV34.UserAuth.CAuthSetting.ConvertItem(_DeviceData.Authentication.AuthSetting, Nothing)

                    If Not _DeviceData.Authentication.UserCollection Is Nothing Then
                        _DeviceDataV34.Authentication.UserCollection = bt.psa.v4.DataConvertV401.UnityToUnity.V401toV34.UserAuth.CUser.CreateCollection(_DeviceData.Authentication.UserCollection)
                    End If
                    If Not _DeviceData.Authentication.TrackCollection Is Nothing Then
                        _DeviceDataV34.Authentication.TrackCollection = bt.psa.v4.DataConvertV401.UnityToUnity.V401toV34.UserAuth.CTrack.CreateCollection(_DeviceData.Authentication.TrackCollection)
                    End If

                End With

            End If
            Return _DeviceDataV34

        End Function

#End Region

    End Class

End Namespace
