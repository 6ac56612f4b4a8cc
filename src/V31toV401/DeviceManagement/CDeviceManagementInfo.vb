' Converts the version-3.1 backup device-management info into its version-4.01 counterpart,
' creating the destination when Nothing is passed and returning it with no fields set from the
' source.
Imports V40 =       DRADEVIO.bt.psa.v4.BackupV401
Imports V301 =      DRADEVIO.bt.psa.v3.BackupV31
Namespace V31toV401.DeviceManagement

Public Class CDeviceManagementInfo
    Public Shared Function ConvertItem(ByVal source As V301.MfpData.DeviceManagement.CBackupDeviceManagementInfo, ByRef dest As V40.MfpData.DeviceManagement.CBackupDeviceManagementInfo) As V40.MfpData.DeviceManagement.CBackupDeviceManagementInfo
        If dest Is Nothing Then dest = New V40.MfpData.DeviceManagement.CBackupDeviceManagementInfo()

        With dest
        End With

        Return dest
    End Function

End Class
End Namespace
