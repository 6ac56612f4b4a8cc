' Maps version-3.1 device objects onto new version-4.01 objects in two parts: the device identity
' fields, and the device data that holds the address book and the user-authentication block. The
' nested parts are handed to the converters in the Address and UserAuth namespaces, and their
' results are attached to the new object.
Imports System
Imports V30 = DRADEVIO.bt.psa.v3.DataObjectV31
Imports V301 = DRADEVIO.bt.psa.v3.DataObjectV31
Imports V40 = DRADEVIO.bt.psa.v4.DataObjectV401
Imports V401 = DRADEVIO.bt.psa.v4.DataObjectV401

Namespace V31toV401
Public Class CConvertDevice

    '**************************************************************
    ' Function Name	        : DeviceToV401
    ' Input parameter       : CDevice
    ' Output parameter      : V40.CDevice
    ' Function Purpose      : Convert V31 device data collection to V40 device data collection
    '***************************************************************
    Public Shared Function DeviceToV401(ByVal _Device As V30.CDevice) As V40.CDevice

        ' Only the six identity fields below are filled; every other member of the new object
        ' keeps whatever its constructor gives it.
        Dim objDevice As New V40.CDevice()

        objDevice.FWVersion = _Device.FWVersion
        objDevice.HostAddress = _Device.HostAddress
        objDevice.MacAddress = _Device.MacAddress
        objDevice.ModelName = _Device.ModelName
        objDevice.SysName = _Device.SysName
        objDevice.SysObjectId = _Device.SysObjectId

        Return objDevice
    End Function

    Public Shared Function DataDataToV401(ByVal source As V301.Device.CDeviceData) As V401.Device.CDeviceData
        Dim dest As New V401.Device.CDeviceData()

        ' The destination Address is always created, even when the source has none, so the result
        ' always has an Address; its AbbrCollection stays unset unless the source supplies one.
        dest.Address = New V401.Device.CAddress
        If source.Address IsNot Nothing AndAlso source.Address.AbbrCollection IsNot Nothing Then
            dest.Address.AbbrCollection = Address.CAbbr.CreateCollection(source.Address.AbbrCollection)
        End If

        ' Authentication, unlike Address, is left Nothing when the source lacks it. Passing
        ' Nothing as the destination makes ConvertItem build a new setting object.
        If source.Authentication IsNot Nothing Then
            dest.Authentication = New V401.Device.CAuthentication
            dest.Authentication.AuthSetting = UserAuth.CAuthSetting.ConvertItem(source.Authentication.AuthSetting, Nothing)
            If source.Authentication.UserCollection IsNot Nothing Then
                dest.Authentication.UserCollection = UserAuth.CUser.CreateCollection(source.Authentication.UserCollection)
            End If
            If source.Authentication.TrackCollection IsNot Nothing Then
                dest.Authentication.TrackCollection = UserAuth.CTrack.CreateCollection(source.Authentication.TrackCollection)
            End If
        End If

        Return dest
    End Function

End Class
End Namespace
