' Returns the caller's V34 device-management backup object, creating an empty one when dest is
' Nothing. No field of source is read, so the result holds nothing taken from the V31 object.
Namespace V31toV34.DeviceManagement
    Public Class CDeviceManagementInfo
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.BackupV31.MfpData.DeviceManagement.CBackupDeviceManagementInfo, ByRef dest As DRADEVIO.bt.psa.v4.BackupV34.MfpData.DeviceManagement.CBackupDeviceManagementInfo) As DRADEVIO.bt.psa.v4.BackupV34.MfpData.DeviceManagement.CBackupDeviceManagementInfo

            ' dest is ByRef, so a new instance also lands in the caller's variable.
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.BackupV34.MfpData.DeviceManagement.CBackupDeviceManagementInfo
            End If

            Return dest

        End Function

    End Class
End Namespace
