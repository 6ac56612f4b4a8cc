' Converts version 3.2 device objects into their version 4.01 forms. DeviceToV401 copies the
' device identity fields into a new object. DataDataToV401 builds the device data by handing the
' address and authentication parts to converters in the Address and UserAuth namespaces.
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine
Imports DRADEVIO.bt.psa.v4.DataObjectV401

Namespace V32toV401
    Public Class CConvertDevice

        ''' <summary>CDeviceをV4.01型へ変換を行う</summary>
        Public Shared Function DeviceToV401(ByVal _Device As DataObjectV32.CDevice) As CDevice

            ' A new CDevice is built on each call, and only the six fields below are carried over
            ' from the source.
            Dim _devicedata As New CDevice()
            _devicedata.FWVersion = _Device.FWVersion
            _devicedata.HostAddress = _Device.HostAddress
            _devicedata.MacAddress = _Device.MacAddress
            _devicedata.ModelName = _Device.ModelName
            _devicedata.SysName = _Device.SysName
            _devicedata.SysObjectId = _Device.SysObjectId

            Return _devicedata
        End Function

        ''' <summary>CDeviceDataをV4.01型へ変換を行う</summary>
        Public Shared Function DataDataToV401(ByVal source As DataObjectV32.Device.CDeviceData) _
                        As DataObjectV401.Device.CDeviceData

            Dim dest As New DataObjectV401.Device.CDeviceData

            ' Address is always created, even when the source has none; its AbbrCollection is set
            ' only when the source holds one, otherwise it keeps whatever the new CAddress starts
            ' with.
            dest.Address = New DataObjectV401.Device.CAddress
            If Not source.Address Is Nothing Then
                If Not source.Address.AbbrCollection Is Nothing Then
                    dest.Address.AbbrCollection = _
                        V32toV401.Address.CAbbr.CreateCollection(source.Address.AbbrCollection)
                End If
            End If

            'Authentication
            If Not source.Authentication Is Nothing Then
                ' Authentication is created only when the source has one; otherwise the
                ' destination keeps its default value.
                dest.Authentication = New DataObjectV401.Device.CAuthentication
                ' AuthSetting is converted unconditionally with Nothing as the destination, while
                ' the user and track collections are converted only when present.
                dest.Authentication.AuthSetting = V32toV401.UserAuth.CAuthSetting.ConvertItem(source.Authentication.AuthSetting, Nothing)
                If Not source.Authentication.UserCollection Is Nothing Then
                    dest.Authentication.UserCollection = V32toV401.UserAuth.CUser.CreateCollection(source.Authentication.UserCollection)
                End If
                If Not source.Authentication.TrackCollection Is Nothing Then
                    dest.Authentication.TrackCollection = V32toV401.UserAuth.CTrack.CreateCollection(source.Authentication.TrackCollection)
                End If
            End If

            Return dest
        End Function

    End Class
End Namespace
