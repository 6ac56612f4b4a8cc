' Supplies the V40 device-management backup object for a V32 one. It reuses dest when the caller
' passes one; otherwise it creates a new instance, which reaches the caller both as the return
' value and through the ByRef parameter.
Imports DRADEVIO.bt.psa.v3.BackupV32.MfpData.DeviceManagement
Imports DRADEVIO.bt.psa.v4.BackupV40.MfpData.DeviceManagement

Namespace V32toV40.DeviceManagement

    Public Class CDeviceManagementInfo

        Public Shared Function ConvertItem(ByVal source As v3.BackupV32.MfpData.DeviceManagement.CBackupDeviceManagementInfo, ByRef dest As v4.BackupV40.MfpData.DeviceManagement.CBackupDeviceManagementInfo) As v4.BackupV40.MfpData.DeviceManagement.CBackupDeviceManagementInfo

            If dest Is Nothing Then dest = New v4.BackupV40.MfpData.DeviceManagement.CBackupDeviceManagementInfo

            With dest

            End With
            Return dest
        End Function

    End Class

End Namespace
