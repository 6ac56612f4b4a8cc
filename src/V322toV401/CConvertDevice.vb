' Converts device data from the V322 object model to the V401 model by building new V401 objects
' and copying values across. DeviceToV401 copies the identifying fields of a device one to one.
' DataDataToV401 builds the address and authentication parts and hands each nested piece to the
' converters in the Address and UserAuth namespaces.
Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV401
Namespace V322toV401

    Public Class CConvertDevice

        ''' <summary>
        ''' CDeviceコンバーター
        ''' </summary>
        ''' <param name="_Device">変換前オブジェクト</param>
        ''' <returns>変換後オブジェクト</returns>
        '''     <remarks></remarks>
        Public Shared Function DeviceToV401(ByVal _Device As DataObjectV322.CDevice) _
                                                                As DataObjectV401.CDevice
            Dim Device As DataObjectV401.CDevice

            Device = New DataObjectV401.CDevice

            ' Only these six identifying fields are carried over, each assigned straight from the
            ' V322 object with no conversion, so the source device must not be Nothing.
            With Device
                .FWVersion = _Device.FWVersion
                .HostAddress = _Device.HostAddress
                .MacAddress = _Device.MacAddress
                .ModelName = _Device.ModelName
                .SysName = _Device.SysName
                .SysObjectId = _Device.SysObjectId
            End With

            Return Device
        End Function

        ''' <summary>
        ''' Builds a new V401 device data object. The Address part is always created, while the
        ''' Authentication part is only created when the source has one.
        ''' </summary>
        Public Shared Function DataDataToV401(ByVal source As DataObjectV322.Device.CDeviceData) As DataObjectV401.Device.CDeviceData
            Dim dest As New DataObjectV401.Device.CDeviceData()

            '' Do not convert BackupDeviceData.
            ''  Address
            dest.Address = New DataObjectV401.Device.CAddress
            ' When the source has no Address or no abbreviation collection, dest keeps the empty
            ' CAddress made above, so callers always get a non-Nothing Address.
            If Not source.Address Is Nothing Then
                ''  Address/AbbrCollection
                If Not source.Address.AbbrCollection Is Nothing Then
                    dest.Address.AbbrCollection = _
                        DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV401.Address.CAbbr.CreateCollection(source.Address.AbbrCollection)
                End If
            End If

            ''  Authentication
            If Not source.Authentication Is Nothing Then
                ' A new CAuthentication is made only here, so a source without Authentication
                ' leaves dest.Authentication untouched. The AuthSetting below is passed with no
                ' Nothing check and with a Nothing destination, so it must be present, and a new
                ' V401 setting is always built for it.
                dest.Authentication = New DataObjectV401.Device.CAuthentication()

                ''  Authentication/AuthSetting
                dest.Authentication.AuthSetting = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV401.UserAuth.CAuthSetting.ConvertItem(source.Authentication.AuthSetting, Nothing)

                ''  Authentication/UserCollection
                If Not source.Authentication.UserCollection Is Nothing Then
                    dest.Authentication.UserCollection = _
                        DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV401.UserAuth.CUser.CreateCollection(source.Authentication.UserCollection)
                End If

                ''  Authentication/TrackCollection
                If Not source.Authentication.TrackCollection Is Nothing Then
                    dest.Authentication.TrackCollection = _
                        DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV401.UserAuth.CTrack.CreateCollection(source.Authentication.TrackCollection)
                End If
            End If

            Return dest
        End Function

    End Class

End Namespace
