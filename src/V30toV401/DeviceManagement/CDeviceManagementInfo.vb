' Ensures a V4.01 device-management backup object exists in dest, creating one when dest is
' Nothing, and returns that same object.
Imports DRADEVIO.bt.psa.v3

Namespace V30toV401.DeviceManagement
    Public Class CDeviceManagementInfo

        ''' <summary>
        ''' Old to New
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As BackupV30.MfpData.DeviceManagement.CBackupDeviceManagementInfo, ByRef dest As BackupV401.MfpData.DeviceManagement.CBackupDeviceManagementInfo) As BackupV401.MfpData.DeviceManagement.CBackupDeviceManagementInfo
            ' Because dest is ByRef, a caller passing Nothing receives the new object through the
            ' argument as well as the return value.
            If dest Is Nothing Then dest = New BackupV401.MfpData.DeviceManagement.CBackupDeviceManagementInfo
            Dim ret As BackupV401.MfpData.DeviceManagement.CBackupDeviceManagementInfo
            With dest

            End With
            ret = dest
            Return ret
        End Function

    End Class
End Namespace
