' Produces a version-3.2.2 device-management backup object for a version-3.0 one, with ConvertItem
' making sure a destination object exists and handing it back.
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v3.DataObjectV30
Imports DRADEVIO.bt.psa.v4.BackupV322
Imports DRADEVIO.bt.psa.v4.DataObjectV322

Namespace V30toV322.DeviceManagement

''' <summary>
''' DeviceManagementの情報
''' </summary>
''' <remarks></remarks>
Public Class CDeviceManagementInfo

    ''' <summary>
    ''' prev->cur変換
    ''' </summary>
    ''' <param name="source">変換ソース</param>
    ''' <param name="dest">変換デスチネーション</param>
    ''' <remarks></remarks>
    Public Shared Function ConvertItem(source As BackupV30.MfpData.DeviceManagement.CBackupDeviceManagementInfo, ByRef dest As BackupV322.MfpData.DeviceManagement.CBackupDeviceManagementInfo) _
        As BackupV322.MfpData.DeviceManagement.CBackupDeviceManagementInfo

        Dim cur As BackupV322.MfpData.DeviceManagement.CBackupDeviceManagementInfo

        ' dest is ByRef, so a newly created object also replaces the caller's Nothing variable.
        ' The argument and the return value then refer to the same instance.
        If dest Is Nothing Then
            dest = New BackupV322.MfpData.DeviceManagement.CBackupDeviceManagementInfo
        End If

        With dest


        End With
        cur = dest

        Return cur

    End Function

End Class

End Namespace
