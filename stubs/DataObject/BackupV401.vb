' Stand-in for the outside assembly DRADEVIO.bt.psa.v4.BackupV401 (the data objects of that format version).
' It holds only the members that this library calls.

Namespace DRADEVIO.bt.psa.v4.BackupV401.MfpData.DeviceManagement
    Public Class CBackupDeviceManagementInfo
    End Class
End Namespace
