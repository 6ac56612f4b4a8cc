Namespace V20toV30.DeviceManagementInfo
    Public Class CDeviceManagementInfo
        ''' <summary>
        ''' Reads nothing from source and returns the v3 object the caller passed in dest,
        ''' constructing one only when dest is Nothing.
        ''' </summary>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v2.Backup.MfpData.DeviceManagement.CBackupDeviceManagementInfo, _
                                           ByRef dest As DRADEVIO.bt.psa.v3.BackupV30.MfpData.DeviceManagement.CBackupDeviceManagementInfo) _
                                           As DRADEVIO.bt.psa.v3.BackupV30.MfpData.DeviceManagement.CBackupDeviceManagementInfo

            ' Because dest is ByRef, the new instance is also written back to the caller's
            ' variable, so it and the return value refer to the same object.
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v3.BackupV30.MfpData.DeviceManagement.CBackupDeviceManagementInfo()
            End If
            Return dest

        End Function
    End Class
End Namespace
