' Converts V401 device identity and device data objects into new V40 objects. DeviceToV40 copies
' identification fields, while DataDataToV40 rebuilds the address book and authentication sections
' by passing each sub-collection to its own converter.
Namespace V401toV40
    Public Class CConvertDevice

#Region "Constructor"
        Public Sub New()
        End Sub
#End Region

#Region "Public Shared Function"

        ''' <summary>
        ''' Copies six identity fields into a new V40 device and sets nothing else on the result.
        ''' </summary>
        Public Shared Function DeviceToV40(ByVal _Device As DataObjectV401.CDevice) As DataObjectV40.CDevice
            Dim ret As New DataObjectV40.CDevice
            ret.FWVersion = _Device.FWVersion
            ret.HostAddress = _Device.HostAddress
            ret.MacAddress = _Device.MacAddress
            ret.ModelName = _Device.ModelName
            ret.SysName = _Device.SysName
            ret.SysObjectId = _Device.SysObjectId
            Return (ret)
        End Function

        ''' <summary>
        ''' Address is created even when the source has none, so the result then carries an empty
        ''' address block; each address collection is converted only when present and otherwise left
        ''' at its V40 default.
        ''' </summary>
        Public Shared Function DataDataToV40(ByVal _DeviceData As DataObjectV401.Device.CDeviceData) As DataObjectV40.Device.CDeviceData
            Dim ret As New DataObjectV40.Device.CDeviceData
            ret.Address = New DataObjectV40.Device.CAddress
            If (_DeviceData.Address IsNot Nothing) Then
                If (_DeviceData.Address.AbbrCollection IsNot Nothing) Then
                    ret.Address.AbbrCollection = Address.CAbbr.CreateCollection(_DeviceData.Address.AbbrCollection)
                End If
                If (_DeviceData.Address.GroupAbbrCollection IsNot Nothing) Then
                    ret.Address.GroupAbbrCollection = Address.CGroupAbbr.Convert(_DeviceData.Address.GroupAbbrCollection)
                End If
                If (_DeviceData.Address.ProgramKeyCollection IsNot Nothing) Then
                    ret.Address.ProgramKeyCollection = Address.CProgramKey.Convert(_DeviceData.Address.ProgramKeyCollection)
                End If
            End If
            ' Unlike Address, Authentication is created only when the source has it. AuthSetting
            ' is not null-checked and is passed with Nothing as dest, so ConvertItem builds a new
            ' object.
            If (_DeviceData.Authentication IsNot Nothing) Then
                ret.Authentication = New DataObjectV40.Device.CAuthentication
                ret.Authentication.AuthSetting = UserAuth.CAuthSetting.ConvertItem(_DeviceData.Authentication.AuthSetting, Nothing)
                If (_DeviceData.Authentication.UserCollection IsNot Nothing) Then
                    ret.Authentication.UserCollection = UserAuth.CUser.CreateCollection(_DeviceData.Authentication.UserCollection)
                End If
                If (_DeviceData.Authentication.TrackCollection IsNot Nothing) Then
                    ret.Authentication.TrackCollection = UserAuth.CTrack.CreateCollection(_DeviceData.Authentication.TrackCollection)
                End If
            End If

            Return ret
        End Function

#End Region

    End Class

End Namespace
