' Gives the v3.4 device management backup converter a destination object: the caller's instance is
' reused if one is passed, otherwise a new one is created.
Imports Backup = DRADEVIO.bt.psa.v4.BackupV34.MfpData.DeviceManagement
Imports Backup40 = DRADEVIO.bt.psa.v4.BackupV40.MfpData.DeviceManagement

Namespace V40toV34.DeviceManagement
''' <summary>端末情報(バックアップデータ)受け渡しクラス(Version4.0～Version3.4)</summary>
''' <remarks></remarks>
Public Class CDeviceManagementInfo

    ''' <summary>
    ''' データをセットする
    ''' </summary>
    ''' <param name="source"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertItem(ByVal source As Backup40.CBackupDeviceManagementInfo, _
                                       ByRef dest As Backup.CBackupDeviceManagementInfo) _
                                       As Backup.CBackupDeviceManagementInfo

        ' Because dest is ByRef, a newly created object is written back to the caller's variable
        ' as well as returned.
        If dest Is Nothing Then
            dest = New Backup.CBackupDeviceManagementInfo
        End If

        With dest
        End With

        Return dest

    End Function

End Class
End Namespace
