' Returns the V34 device-management backup object, creating it when dest is Nothing. Because dest
' is ByRef, a new object also reaches the caller's variable, and no value is read from source.
Namespace V32toV34.DeviceManagement
    Public Class CDeviceManagementInfo
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.BackupV32.MfpData.DeviceManagement.CBackupDeviceManagementInfo, ByRef dest As DRADEVIO.bt.psa.v4.BackupV34.MfpData.DeviceManagement.CBackupDeviceManagementInfo) As DRADEVIO.bt.psa.v4.BackupV34.MfpData.DeviceManagement.CBackupDeviceManagementInfo
            If (dest Is Nothing) Then dest = New DRADEVIO.bt.psa.v4.BackupV34.MfpData.DeviceManagement.CBackupDeviceManagementInfo()
            With dest

            End With
            Return dest
        End Function
    End Class
End Namespace
