' Provides the 3.1-to-4.0 conversion step for one device-management backup item, with the same
' signature pattern as the other item converters: a source object plus an optional destination
' that is reused when given.
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v4.DataObjectV40
Imports DRADEVIO.bt.psa.v4.BackupV40

Namespace V31toV40.DeviceManagement

    ''' <summary>DeviceManagementInfo</summary>
    ''' <remarks></remarks>
    Public Class CDeviceManagementInfo

        ''' <summary>1件変換</summary>
        ''' <param name="source">v3 DeviceManagement</param>
        ''' <param name="dest">v4 DeviceManagement</param>
        ''' <returns>v4 DeviceManagement</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As bt.psa.v3.BackupV31.MfpData.DeviceManagement.CBackupDeviceManagementInfo, _
        ByRef dest As BackupV40.MfpData.DeviceManagement.CBackupDeviceManagementInfo) _
        As BackupV40.MfpData.DeviceManagement.CBackupDeviceManagementInfo

            ' When dest is Nothing a new instance is created, and because dest is ByRef the
            ' caller's variable then refers to that same object.
            If dest Is Nothing Then dest = New BackupV40.MfpData.DeviceManagement.CBackupDeviceManagementInfo()
            With dest

            End With
            ' The returned object is the one dest now points to, so callers may use either.
            Return dest
        End Function

    End Class
End Namespace
