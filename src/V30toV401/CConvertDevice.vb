' Converts version 3.0 device objects into their version 4.01 counterparts. DeviceToV401 copies
' six identity fields across one for one. DataDataToV401 builds a new device-data object and
' passes its address and authentication parts to the per-section converters in the V30toV401
' namespaces. It skips any part that the source lacks.
Option Strict On
Option Explicit On


Imports CV30 = DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity
Imports CV401 = DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity
Imports DV30 = DRADEVIO.bt.psa.v3.DataObjectV30
Imports DV401 = DRADEVIO.bt.psa.v4.DataObjectV401


Namespace V30toV401
    ''' <summary>
    ''' ヴァージョン3.0用の機器情報の定義クラス(デバイス用変換クラス)
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CConvertDevice
        ''' <summary>
        ''' ヴァージョン3.0 → ヴァージョン4.01
        ''' </summary>
        Public Shared Function DeviceToV401(ByVal _Device As DV30.CDevice) As DV401.CDevice
            'V4.01のCDeviceインスタンス生成
            Dim V401Device As DV401.CDevice = New DV401.CDevice()

            'V3.0のCDeviceインスタンスからV4.01のCDeviceインスタンスへ値設定
            V401Device.FWVersion = _Device.FWVersion
            ' Each value passes through unchanged, with no validation or format change between the
            ' two versions.
            V401Device.HostAddress = _Device.HostAddress
            V401Device.MacAddress = _Device.MacAddress
            V401Device.ModelName = _Device.ModelName
            V401Device.SysName = _Device.SysName
            V401Device.SysObjectId = _Device.SysObjectId

            'V4.01データを返す
            Return V401Device
        End Function

        ''' <summary>
        ''' 機器情報(V3.0)（デバイス用変換クラス)
        ''' </summary>
        Public Shared Function DataDataToV401(ByVal source As DV30.Device.CDeviceData) As DV401.Device.CDeviceData
            Dim dest As New DV401.Device.CDeviceData

            ' アドレス情報
            dest.Address = New DV401.Device.CAddress
            ' The Address container is always created, even when the source has no address, so the
            ' result never carries a Nothing address. Its abbreviation collection is filled only
            ' when both the source address and its collection exist.
            If source.Address IsNot Nothing AndAlso source.Address.AbbrCollection IsNot Nothing Then
                dest.Address.AbbrCollection = _
                    CV401.V30toV401.Address.CAbbr.CreateCollection(source.Address.AbbrCollection)
            End If

            ' 認証情報
            If source.Authentication IsNot Nothing Then
                ' Unlike Address, the Authentication section is created only when the source has
                ' one; otherwise it stays at the new object's default.
                dest.Authentication = New DV401.Device.CAuthentication
                ' Passing Nothing as the destination makes ConvertItem create and return a fresh
                ' V4.01 setting. ConvertItem reads AuthSetting's sections without checks, so the
                ' source AuthSetting must not be Nothing here.
                dest.Authentication.AuthSetting = _
                    CV401.V30toV401.UserAuth.CAuthSetting.ConvertItem( _
                        source.Authentication.AuthSetting, Nothing)
                ' The user and track collections are converted independently, and a missing one
                ' leaves its destination collection at the default.
                If source.Authentication.UserCollection IsNot Nothing Then
                    dest.Authentication.UserCollection = _
                        CV401.V30toV401.UserAuth.CUser.CreateCollection(source.Authentication.UserCollection)
                End If
                If source.Authentication.TrackCollection IsNot Nothing Then
                    dest.Authentication.TrackCollection = _
                        CV401.V30toV401.UserAuth.CTrack.CreateCollection(source.Authentication.TrackCollection)
                End If
            End If
            Return dest
        End Function
    End Class
End Namespace
