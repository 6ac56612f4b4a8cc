' Forwards V23 to V30 conversion of backup device-management info to the DataConvertV30 converter.
Imports DefV23 = DRADEVIO.bt.psa.v2.BackupV23.MfpData
Imports DefV30 = DRADEVIO.bt.psa.v3.BackupV30.MfpData
Imports ConvV23 = DRADEVIO.bt.psa.v3.DataConvertV30.UnityToUnity.V23toV30.DeviceManagement.CDeviceManagementInfo
Namespace V23toV30.DeviceManagement
    ''' <summary>
    ''' CDeviceManagementInfo ConvertClass
    ''' </summary>
    Public Class CDeviceManagementInfo


        ''' <summary>
        ''' アイテム変換
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
         Public Shared Function ConvertItem(source As DefV23.DeviceManagement.CBackupDeviceManagementInfo, ByRef dest As DefV30.DeviceManagement.CBackupDeviceManagementInfo) As DefV30.DeviceManagement.CBackupDeviceManagementInfo
             ' The source and the ByRef dest go straight to the delegate, and its V30 result is
             ' returned.
             Return ConvV23.ConvertItem(source, dest)
         End Function


    End Class
End Namespace
