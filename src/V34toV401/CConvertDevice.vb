' Converts V34 device objects into newly built V401 objects. DeviceToV401 copies six identity
' fields one by one. DataDataToV401 always creates a V401 Address and copies its abbreviation
' collection through Address.CAbbr.CreateCollection only when the source has one. For
' authentication it delegates the setting to UserAuth.CAuthSetting.ConvertItem, and users and
' tracks to their CreateCollection helpers. Each sub-part is built only when its source is
' present.
Imports DRADEVIO.bt.psa.v4

' ----------------------------------------------------------------------------------
''' <summary>CConvertDevice</summary>
''' <remarks>V34からV401に変換を行うクラス</remarks>
' ----------------------------------------------------------------------------------
Namespace V34toV401
Public Class CConvertDevice
    ' ----------------------------------------------------------------------------------
    ''' <summary>DeviceToV401</summary>
    ''' <param name="_Device">V34のDeviceオブジェクト</param>
    ''' <returns>V401に変換後のDeviceオブジェクト</returns>
    ''' <remarks>V34のDeviceオブジェクトをV401のDeviceオブジェクトに変換</remarks>
    Public Shared Function DeviceToV401(ByVal _Device As v4.DataObjectV34.CDevice) As v4.DataObjectV401.CDevice
        ' A fresh V401 object is created on each call, so the result never shares identity with
        ' the V34 object. The six listed fields are the only ones copied; anything else keeps the
        ' V401 constructor's value.
        Dim objDevice As New v4.DataObjectV401.CDevice
        objDevice.FWVersion = _Device.FWVersion
        objDevice.HostAddress = _Device.HostAddress
        objDevice.MacAddress = _Device.MacAddress
        objDevice.ModelName = _Device.ModelName
        objDevice.SysName = _Device.SysName
        objDevice.SysObjectId = _Device.SysObjectId
        Return objDevice
    End Function

    ' ----------------------------------------------------------------------------------
    ''' <summary>DataDataToV401</summary>
    ''' <param name="source">V34のDeviceデータオブジェクト</param>
    ''' <returns>V401に変換後のDeviceデータオブジェクト</returns>
    ''' <remarks>V34のDeviceデータオブジェクトをV401のDeviceデータオブジェクトに変換</remarks>
    Public Shared Function DataDataToV401(ByVal source As v4.DataObjectV34.Device.CDeviceData) As v4.DataObjectV401.Device.CDeviceData
        ' The destination starts empty, and each section below fills only what the source
        ' supplies.
        Dim dest As New v4.DataObjectV401.Device.CDeviceData()
        ' -------------
        ' Address
        ' -------------
        dest.Address = New v4.DataObjectV401.Device.CAddress()
        ' dest.Address is always set, even when the source has no address. Only AbbrCollection
        ' stays unset when either the source address or its collection is Nothing, so callers can
        ' read dest.Address without a null check.
        If source.Address IsNot Nothing AndAlso source.Address.AbbrCollection IsNot Nothing Then
            dest.Address.AbbrCollection = Address.CAbbr.CreateCollection(source.Address.AbbrCollection)
        End If
        ' -------------
        ' CAuthentication
        ' -------------
        If Not source.Authentication Is Nothing Then
            ' When the source has no Authentication, dest.Authentication is left as the
            ' constructor set it.
            dest.Authentication = New v4.DataObjectV401.Device.CAuthentication()
            ' Passing Nothing as dest makes ConvertItem allocate a new V401 setting. ConvertItem
            ' reads source.EditFlag and its sub-objects directly, so AuthSetting must be present
            ' whenever Authentication is.
            dest.Authentication.AuthSetting = UserAuth.CAuthSetting.ConvertItem(source.Authentication.AuthSetting, Nothing)
            If Not source.Authentication.UserCollection Is Nothing Then
                dest.Authentication.UserCollection = UserAuth.CUser.CreateCollection(source.Authentication.UserCollection)
            End If
            If Not source.Authentication.TrackCollection Is Nothing Then
                dest.Authentication.TrackCollection = UserAuth.CTrack.CreateCollection(source.Authentication.TrackCollection)
            End If
        End If

        ' The caller gets a new object; the V34 source is only read here.
        Return dest
    End Function

End Class
End Namespace
