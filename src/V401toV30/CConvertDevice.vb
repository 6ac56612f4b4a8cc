Namespace V401toV30
    ''' <summary>
    ''' Shared converters that build new v3.0 device objects from v4.01 ones and return them, so
    ''' callers need no instance of the class.
    ''' </summary>
    Public Class CConvertDevice

        ''' <summary>
        ''' Copies only the identity and network fields. Every other v3 device field keeps its
        ''' default.
        ''' </summary>
        Public Shared Function DeviceToV30(ByVal _Device As DRADEVIO.bt.psa.v4.DataObjectV401.CDevice) As DRADEVIO.bt.psa.v3.DataObjectV30.CDevice
            ' A null _Device fails with a NullReferenceException on the first property read below,
            ' before anything is returned.
            Dim retDevice As New DRADEVIO.bt.psa.v3.DataObjectV30.CDevice
            retDevice.FWVersion = _Device.FWVersion
            retDevice.HostAddress = _Device.HostAddress
            retDevice.MacAddress = _Device.MacAddress
            retDevice.ModelName = _Device.ModelName
            retDevice.SysName = _Device.SysName
            retDevice.SysObjectId = _Device.SysObjectId
            Return retDevice
        End Function

#Region "DeviceData"

        ''' <summary>
        ''' Address is always created, even when the source has none, so callers always get a
        ''' non-null Address. Authentication is set only when the source has one.
        ''' </summary>
        Public Shared Function DataDataToV30(ByVal _DeviceData As DRADEVIO.bt.psa.v4.DataObjectV401.Device.CDeviceData) As DRADEVIO.bt.psa.v3.DataObjectV30.Device.CDeviceData
            ' The result is created before the Try. A null _DeviceData first fails when its
            ' Address is read, after the empty v3 Address has been set.
            Dim retDeviceData As New DRADEVIO.bt.psa.v3.DataObjectV30.Device.CDeviceData
            Try
                retDeviceData.Address = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.CAddress()
                If _DeviceData.Address IsNot Nothing Then
                    ' Each of the three collections is checked and converted on its own, so a
                    ' missing one leaves the v3 default for that property while the others are
                    ' still filled.
                    If _DeviceData.Address.AbbrCollection IsNot Nothing Then
                        retDeviceData.Address.AbbrCollection = _
                            UnityToUnity.V401toV30.Address.CAbbr.CreateCollection(_DeviceData.Address.AbbrCollection)
                    End If
                    If _DeviceData.Address.GroupAbbrCollection IsNot Nothing Then
                        retDeviceData.Address.GroupAbbrCollection = _
                            UnityToUnity.V401toV30.Address.CGroupAbbr.Convert(_DeviceData.Address.GroupAbbrCollection)
                    End If
                    If _DeviceData.Address.ProgramKeyCollection IsNot Nothing Then
                        retDeviceData.Address.ProgramKeyCollection = _
                            UnityToUnity.V401toV30.Address.CProgramKey.Convert(_DeviceData.Address.ProgramKeyCollection)
                    End If
                End If
                ' With no source Authentication, the result keeps whatever Authentication the v3
                ' constructor gives it. That may differ from Address, which is always replaced.
                If _DeviceData.Authentication IsNot Nothing Then
                    retDeviceData.Authentication = New DRADEVIO.bt.psa.v3.DataObjectV30.Device.CAuthentication()
                    ' Passing Nothing makes ConvertItem create a new v3 object. The source
                    ' AuthSetting is not checked for null here.
                    retDeviceData.Authentication.AuthSetting = UnityToUnity.V401toV30.UserAuth.CAuthSetting.ConvertItem(_DeviceData.Authentication.AuthSetting, Nothing)
                    ' The user and track collections are handled like the address collections:
                    ' null sources are skipped one by one.
                    If _DeviceData.Authentication.UserCollection IsNot Nothing Then
                        retDeviceData.Authentication.UserCollection = _
                            UnityToUnity.V401toV30.UserAuth.CUser.CreateCollection(_DeviceData.Authentication.UserCollection)
                    End If
                    If _DeviceData.Authentication.TrackCollection IsNot Nothing Then
                        retDeviceData.Authentication.TrackCollection = _
                            UnityToUnity.V401toV30.UserAuth.CTrack.CreateCollection(_DeviceData.Authentication.TrackCollection)
                    End If
                End If
                Return retDeviceData
            Catch ex As Exception
                ' Throw with no argument keeps the original stack trace. The catch adds no
                ' handling, so any converter failure reaches the caller and no partly filled
                ' object is returned.
                Throw
            End Try
        End Function

#End Region

    End Class
End Namespace
