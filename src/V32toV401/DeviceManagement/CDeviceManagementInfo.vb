Namespace V32toV401.DeviceManagement
    Public Class CDeviceManagementInfo
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.BackupV32.MfpData.DeviceManagement.CBackupDeviceManagementInfo, _
                                           ByRef dest As DRADEVIO.bt.psa.v4.BackupV401.MfpData.DeviceManagement.CBackupDeviceManagementInfo) _
                               As DRADEVIO.bt.psa.v4.BackupV401.MfpData.DeviceManagement.CBackupDeviceManagementInfo

            ' dest is created when Nothing and returned through ByRef. No field of source is read,
            ' so an existing dest comes back unchanged.
            If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v4.BackupV401.MfpData.DeviceManagement.CBackupDeviceManagementInfo
            With dest
            End With

            Return dest
        End Function

    End Class

End Namespace
