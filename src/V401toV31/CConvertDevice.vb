' Converts a v4 device and its device data into v3 equivalents. DeviceToV31 copies the identifying
' fields of the device record. DataDataToV31 builds a new v3 data object and fills its
' address-book and authentication sections. It hands each collection to a per-type converter in
' the Address and UserAuth namespaces (CAbbr, CGroupAbbr, CProgramKey, CAuthSetting, CUser,
' CTrack). Any source section or collection that is Nothing is skipped, and the v3 member is left
' as the new object holds it.
Option Strict On
Option Explicit On
Option Infer On


#Region "NameSpace"


Namespace V401toV31


    '''=============================================================================
    ''' <summary>
    ''' CConvertDevice
    ''' </summary>
    ''' <remarks></remarks>
    '''=============================================================================
    Public Class CConvertDevice

#Region "Method"
        ''' <summary>
        ''' Convert Class CDevice
        ''' </summary>
        ''' <param name="_Device">CDevice(v04.00.01)</param>
        ''' <returns>CDevice(v03.01)</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function DeviceToV31( _
            ByVal _Device As v4.DataObjectV401.CDevice _
            ) As v3.DataObjectV31.CDevice
            ' A new v3 device is built on every call and only the six identifying fields below are
            ' copied; any other v3 property keeps the value its constructor gives it.
            Dim _CDevice As New v3.DataObjectV31.CDevice

            _CDevice.FWVersion = _Device.FWVersion
            _CDevice.HostAddress = _Device.HostAddress
            _CDevice.MacAddress = _Device.MacAddress
            _CDevice.ModelName = _Device.ModelName
            _CDevice.SysName = _Device.SysName
            _CDevice.SysObjectId = _Device.SysObjectId

            Return _CDevice
        End Function

        ''' <summary>
        ''' Convert Class CDeviceData
        ''' </summary>
        ''' <param name="_DeviceData">CDeviceData(v04.00.01)</param>
        ''' <returns>CDeviceData(v03.01)</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function DataDataToV31( _
            ByVal _DeviceData As v4.DataObjectV401.Device.CDeviceData _
            ) As v3.DataObjectV31.Device.CDeviceData
            Dim _CDeviceData As New v3.DataObjectV31.Device.CDeviceData

            ' Address is created unconditionally, so the result carries an Address even when the
            ' source has none; Authentication, by contrast, is created only when the source has
            ' one.
            _CDeviceData.Address = New v3.DataObjectV31.Device.CAddress
            If Not _DeviceData.Address Is Nothing Then
                ' Each of the three address collections is converted only when present, so a
                ' missing collection leaves the v3 Address member untouched instead of failing.
                If Not _DeviceData.Address.AbbrCollection Is Nothing Then
                    _CDeviceData.Address.AbbrCollection = V401toV31.Address.CAbbr.CreateCollection( _
                     _DeviceData.Address.AbbrCollection)
                End If
                If Not _DeviceData.Address.GroupAbbrCollection Is Nothing Then
                    _CDeviceData.Address.GroupAbbrCollection = V401toV31.Address.CGroupAbbr.Convert( _
                     _DeviceData.Address.GroupAbbrCollection)
                End If

                If Not _DeviceData.Address.ProgramKeyCollection Is Nothing Then
                    _CDeviceData.Address.ProgramKeyCollection = V401toV31.Address.CProgramKey.Convert( _
                     _DeviceData.Address.ProgramKeyCollection)
                End If
            End If
            If Not _DeviceData.Authentication Is Nothing Then
                _CDeviceData.Authentication = New v3.DataObjectV31.Device.CAuthentication

                ' Nothing is passed as the destination, so CAuthSetting.ConvertItem creates a
                ' fresh v3 setting; unlike the collections below there is no Nothing check here,
                ' so a source Authentication must carry an AuthSetting.
                _CDeviceData.Authentication.AuthSetting = V401toV31.UserAuth.CAuthSetting.ConvertItem( _
                                _DeviceData.Authentication.AuthSetting, Nothing)

                If Not _DeviceData.Authentication.UserCollection Is Nothing Then
                    _CDeviceData.Authentication.UserCollection = V401toV31.UserAuth.CUser.CreateCollection( _
                        _DeviceData.Authentication.UserCollection)
                End If

                If Not _DeviceData.Authentication.TrackCollection Is Nothing Then
                    _CDeviceData.Authentication.TrackCollection = V401toV31.UserAuth.CTrack.CreateCollection( _
                     _DeviceData.Authentication.TrackCollection)
                End If

            End If


            ' The returned object is newly built and independent of the source, apart from
            ' whatever references the per-type converters copy across.
            Return _CDeviceData
        End Function


#End Region


    End Class
End Namespace


#End Region
