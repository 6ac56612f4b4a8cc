' Builds V322 device objects from V401 ones. DeviceToV322 copies the identifying fields, while
' DataDataToV322 assembles the address-book and user-authentication data by handing each
' collection to the Address and UserAuth converters.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V401toV322
Namespace V401toV322
Public Class CConvertDevice

    ''' <summary>
    ''' 情報成形したDEVICEデータを返す
    ''' </summary>
    ''' <param name="_Device">成形したいデバイス</param>
    ''' <returns>成形したデータ</returns>
    ''' <remarks>
    ''' </remarks>
    Public Shared Function DeviceToV322( _
        ByVal _Device As DataObjectV401.CDevice _
        ) As DataObjectV322.CDevice
        ' Only these six identity fields are carried over; every other member of the new V322
        ' device keeps its default value.
        Dim ret As New DataObjectV322.CDevice
        ret.FWVersion = _Device.FWVersion
        ret.HostAddress = _Device.HostAddress
        ret.MacAddress = _Device.MacAddress
        ret.ModelName = _Device.ModelName
        ret.SysName = _Device.SysName
        ret.SysObjectId = _Device.SysObjectId
        Return ret
    End Function

    ''' <summary>
    ''' 情報成形したDEVICEデータを返す
    ''' </summary>
    ''' <param name="_DeviceData">成形したいデバイス</param>
    ''' <returns>成形したデータ</returns>
    ''' <remarks>
    ''' </remarks>
    Public Shared Function DataDataToV322( _
        ByVal _DeviceData As DataObjectV401.Device.CDeviceData _
    )   As DataObjectV322.Device.CDeviceData
        Dim ret As DataObjectV322.Device.CDeviceData
        ret = New DataObjectV322.Device.CDeviceData
        ' The Address container is always created, so the result has one even when the source has
        ' none. Each collection is converted only when it is present; otherwise it keeps the new
        ' container's default.
        ret.Address = New DataObjectV322.Device.CAddress
        If _DeviceData.Address IsNot Nothing Then
            If _DeviceData.Address.AbbrCollection IsNot Nothing Then
                ret.Address.AbbrCollection = Address.CAbbr.CreateCollection(_DeviceData.Address.AbbrCollection)
            End If
            If _DeviceData.Address.GroupAbbrCollection IsNot Nothing Then
                ret.Address.GroupAbbrCollection = Address.CGroupAbbr.Convert(_DeviceData.Address.GroupAbbrCollection)
            End If
            If _DeviceData.Address.ProgramKeyCollection IsNot Nothing Then
                ret.Address.ProgramKeyCollection = Address.CProgramKey.Convert(_DeviceData.Address.ProgramKeyCollection)
            End If
        End If

        ' Authentication is built only when the source has it, so without it the result's
        ' Authentication stays Nothing.
        If _DeviceData.Authentication IsNot Nothing Then
            'ユーザー認証
            ret.Authentication = New DataObjectV322.Device.CAuthentication
            ' Passing Nothing as dest makes ConvertItem create a fresh V322 setting rather than
            ' fill an existing one.
            ret.Authentication.AuthSetting = UserAuth.CAuthSetting.ConvertItem(_DeviceData.Authentication.AuthSetting, Nothing)
            If _DeviceData.Authentication.UserCollection IsNot Nothing Then
                ret.Authentication.UserCollection = UserAuth.CUser.CreateCollection(_DeviceData.Authentication.UserCollection)
            End If
            If _DeviceData.Authentication.TrackCollection IsNot Nothing Then
                ret.Authentication.TrackCollection = UserAuth.CTrack.CreateCollection(_DeviceData.Authentication.TrackCollection)
            End If
        End If

        Return ret
    End Function

End Class
End Namespace
