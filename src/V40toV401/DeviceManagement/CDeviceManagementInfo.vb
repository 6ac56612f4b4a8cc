' Converts backup device-management info from v4.0 to v4.01 by making sure a destination object
' exists and returning it. The values in the result come from the caller's existing dest or from
' the v4.01 constructor.
Namespace V40toV401.DeviceManagement
''' <summary>
''' [UnityオブジェクトV4.01]データベースファイル登録日情報[v4.0]⇒[v4.01]変換
''' </summary>
''' <remarks></remarks>
Public Class CDeviceManagementInfo

    ''' <summary>
    ''' [UnityオブジェクトV4.01]データベースファイル登録日情報[v4.0]⇒[v4.01]変換
    '''</summary>
    ''' <param name="source">変換元</param>
    ''' <param name="dest">変換先</param>
    ''' <returns>変換後[v4.01]へ変換する</returns>
    ''' <remarks>データベースファイル登録日情報[v4.0]を機器ファイルデータベース登録日情報[v4.01]へ変換する</remarks>
    Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v4.BackupV40.MfpData.DeviceManagement.CBackupDeviceManagementInfo, _
                                       ByRef dest As DRADEVIO.bt.psa.v4.BackupV401.MfpData.DeviceManagement.CBackupDeviceManagementInfo) As DRADEVIO.bt.psa.v4.BackupV401.MfpData.DeviceManagement.CBackupDeviceManagementInfo

        ' dest is ByRef, so when it is Nothing the new object is also stored in the caller's
        ' variable.
        If dest Is Nothing Then
            ' NewしてConvert
            dest = New DRADEVIO.bt.psa.v4.BackupV401.MfpData.DeviceManagement.CBackupDeviceManagementInfo
        End If

        With dest
        End With

        ' The same instance held in dest is returned, whether it was passed in or created above.
        Return dest

    End Function

End Class
End Namespace
