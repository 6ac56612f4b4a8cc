' Converts a V32 backup device-management record into its V322 counterpart, filling a
' caller-supplied target or creating one.
Namespace V32toV322.DeviceManagement
    Public Class CDeviceManagementInfo
        ''' <summary>
        ''' CDeviceManagementInfoインスタンスのプロパティコピーを行います。
        ''' </summary>
        ''' <param name="source">コピー元</param>
        ''' <param name="dest">コピー先</param>
        ''' <returns>コピー先</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As v3.BackupV32.MfpData.DeviceManagement.CBackupDeviceManagementInfo, ByRef dest As v4.BackupV322.MfpData.DeviceManagement.CBackupDeviceManagementInfo) As v4.BackupV322.MfpData.DeviceManagement.CBackupDeviceManagementInfo
            ' Because dest is ByRef, a newly created object also replaces the caller's Nothing
            ' variable, and that same instance is returned.
            If dest Is Nothing Then
                dest = New v4.BackupV322.MfpData.DeviceManagement.CBackupDeviceManagementInfo()
            End If
            With dest

            End With

            Return dest
        End Function

    End Class
End Namespace
