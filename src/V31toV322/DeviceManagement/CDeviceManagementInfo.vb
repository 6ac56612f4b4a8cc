' ConvertItem ensures a V322 backup device-management object exists. It creates one when the
' caller passes Nothing, writes it back through the ByRef argument, and returns that same
' instance, so callers can use either the argument or the return value.
Imports DRADEVIO.bt.psa.v4.BackupV322.MfpData.DeviceManagement
Imports DRADEVIO.bt.psa.v3.BackupV31.MfpData.DeviceManagement


Namespace V31toV322.DeviceManagement
    Public Class CDeviceManagementInfo
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.BackupV31.MfpData.DeviceManagement.CBackupDeviceManagementInfo, ByRef dest As DRADEVIO.bt.psa.v4.BackupV322.MfpData.DeviceManagement.CBackupDeviceManagementInfo) As DRADEVIO.bt.psa.v4.BackupV322.MfpData.DeviceManagement.CBackupDeviceManagementInfo
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.BackupV322.MfpData.DeviceManagement.CBackupDeviceManagementInfo
            End If

            With dest

            End With

            Return dest
        End Function

    End Class
End Namespace
