' Converts the V31 backup device-management info into the V32 backup type. ConvertItem takes the
' V32 destination by reference. It creates that object when the caller passes Nothing and returns
' the same instance the caller's variable now holds.
Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.DeviceManagement
Imports DRADEVIO.bt.psa.v3.DataObjectV31.Device.DeviceManagement

Imports BackupV31 = DRADEVIO.bt.psa.v3.BackupV31
Imports BackupV32 = DRADEVIO.bt.psa.v3.BackupV32
Namespace V31toV32.DeviceManagement

    '-------------------------------------------------------------------------------
    ' <summary>
    '機器管理情報変換クラス
    ' </summary>
    ' <remarks>
    ' </remarks>
    '-------------------------------------------------------------------------------
    Public Class CDeviceManagementInfo
        '*** 機器管理情報の変換処理 ***

        ''-------------------------------------------------------------------------------
        '' <summary>
        ''機器管理情報　詳細データ格納クラス
        '' </summary>
        '' <remarks>
        '' </remarks>
        ''-------------------------------------------------------------------------------
        Public Shared Function ConvertItem(ByVal source As BackupV31.MfpData.DeviceManagement.CBackupDeviceManagementInfo, ByRef dest As BackupV32.MfpData.DeviceManagement.CBackupDeviceManagementInfo) As BackupV32.MfpData.DeviceManagement.CBackupDeviceManagementInfo
            ' Because dest is ByRef, a caller who passes Nothing gets the new object in their own
            ' variable as well as through the return value.
            If dest Is Nothing Then
                dest = New BackupV32.MfpData.DeviceManagement.CBackupDeviceManagementInfo
            End If
            With dest
            End With
            ' The returned reference is the same object as dest, so callers may use either one.
            Return dest
        End Function
    End Class
End Namespace
