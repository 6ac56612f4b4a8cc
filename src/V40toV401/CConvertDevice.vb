' Converts a device record and its member data from the v4.0 data objects into new v4.01 objects.
' DeviceToV401 copies six identity fields directly. DataDataToV401 builds the address and
' authentication sections and hands each nested collection or setting to its own converter. Source
' sections that are Nothing are skipped, so the matching v4.01 parts keep whatever their
' constructors set.
Namespace V40toV401
''' <summary>
''' [UnityオブジェクトV4.01]機器情報[v4.0]⇒[v4.1]変換
''' </summary>
''' <remarks></remarks>
Public Class CConvertDevice

    ''' <summary>
    ''' [UnityオブジェクトV4.01]機器情報[v4.0]⇒[v4.1]変換
    ''' </summary>
    ''' <param name="_Device">ソース</param>
    ''' <returns>変換先</returns>
    ''' <remarks>機器情報[v4.0]を機器情報[v4.1]へ変換する</remarks>
    Public Shared Function DeviceToV401(ByVal _Device As DRADEVIO.bt.psa.v4.DataObjectV40.CDevice) As _
                                                                         DRADEVIO.bt.psa.v4.DataObjectV401.CDevice
        ' A new v4.01 object is built on every call, and the source is only read, never written.
        Dim result As DRADEVIO.bt.psa.v4.DataObjectV401.CDevice = New DRADEVIO.bt.psa.v4.DataObjectV401.CDevice

        ' メンバーをコピー
        result.FWVersion = _Device.FWVersion
        result.HostAddress = _Device.HostAddress
        result.MacAddress = _Device.MacAddress
        result.ModelName = _Device.ModelName
        result.SysName = _Device.SysName
        result.SysObjectId = _Device.SysObjectId

        ' Any v4.01 member not assigned above keeps the value its constructor gives it.
        Return result

    End Function

    ''' <summary>
    ''' [UnityオブジェクトV4.01]機器情報メンバー[v4.0]⇒[v4.1]変換
    ''' </summary>
    ''' <param name="source">ソース</param>
    ''' <returns>機器情報メンバー[v401]への変換先</returns>
    ''' <remarks>機器情報メンバー[v4.0]を機器情報メンバー[v4.1]へ変換する</remarks>
    Public Shared Function DataDataToV401(ByVal source As _
        DRADEVIO.bt.psa.v4.DataObjectV40.Device.CDeviceData) As  _
        DRADEVIO.bt.psa.v4.DataObjectV401.Device.CDeviceData

        Dim result As DRADEVIO.bt.psa.v4.DataObjectV401.Device.CDeviceData
        ' The result always starts from a fresh object, so nothing from an earlier conversion can
        ' leak into it.
        result = New DRADEVIO.bt.psa.v4.DataObjectV401.Device.CDeviceData

        ' アドレス情報
        result.Address = New DataObjectV401.Device.CAddress()
        ' The Address object is created even when source.Address is Nothing, so callers always get
        ' a non-null Address. Its AbbrCollection is converted only when both the source address
        ' and its collection exist.
        If (Not (source.Address) Is Nothing) Then
            If (Not (source.Address.AbbrCollection) Is Nothing) Then
                ' 短縮情報
                result.Address.AbbrCollection = Address.CAbbr. _
                                                    CreateCollection(source.Address.AbbrCollection)
            End If
        End If

        ' Unlike Address, Authentication is created only when the source has one. Otherwise
        ' result.Authentication is left as the v4.01 constructor set it.
        If (Not (source.Authentication) Is Nothing) Then
            '認証情報
            result.Authentication = New DataObjectV401.Device.CAuthentication()

            ' ユーザー認証
            result.Authentication.AuthSetting = UserAuth.CAuthSetting. _
                                                    ConvertItem(source.Authentication.AuthSetting, _
                                                                Nothing)
            ' AuthSetting was converted just above with Nothing as dest, so
            ' CAuthSetting.ConvertItem allocates it. The user and track collections are converted
            ' only when present, so a missing source collection leaves the v4.01 collection
            ' unassigned.
            If (Not (source.Authentication.UserCollection) Is Nothing) Then
                ' ログインユーザー情報
                result.Authentication.UserCollection = UserAuth.CUser. _
                                                       CreateCollection(source.Authentication. _
                                                                            UserCollection)
            End If

            ' This follows the same null guard as the user collection, applied to the track
            ' (department) collection.
            If (Not (source.Authentication.TrackCollection) Is Nothing) Then
                ' 部門管理情報
                result.Authentication.TrackCollection = UserAuth.CTrack. _
                                                        CreateCollection(source.Authentication. _
                                                                             TrackCollection)
            End If
        End If


        ' The result holds only the address and authentication parts; other v4.01 members keep
        ' their constructor values.
        Return result

    End Function

End Class
End Namespace
