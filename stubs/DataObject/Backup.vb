' Stand-in for the outside assembly DRADEVIO.bt.psa.v2.Backup (the data objects of that format version).
' It holds only the members that this library calls.

Namespace DRADEVIO.bt.psa.v2.Backup.MfpData.DeviceManagement
    Public Class CBackupDeviceManagementInfo
    End Class
End Namespace
