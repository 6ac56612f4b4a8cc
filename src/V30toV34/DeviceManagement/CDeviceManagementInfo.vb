' Produces a V34 device-management backup object, reusing the caller's instance or creating one.
' No value is read from the source.
Namespace V30toV34.DeviceManagement
    Public Class CDeviceManagementInfo
        ''' <summary>
        ''' strDestに値をセットしているため、戻り値とstrDestは同じオブジェクトを返す
        ''' </summary>
        ''' <param name="source"></param>
        ''' <param name="dest"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.BackupV30.MfpData.DeviceManagement.CBackupDeviceManagementInfo, ByRef dest As DRADEVIO.bt.psa.v4.BackupV34.MfpData.DeviceManagement.CBackupDeviceManagementInfo) As DRADEVIO.bt.psa.v4.BackupV34.MfpData.DeviceManagement.CBackupDeviceManagementInfo
            ' Because dest is ByRef, a newly created object is also stored in the caller's
            ' variable, so the return value and dest refer to the same object.
            If dest Is Nothing Then
                dest = New DRADEVIO.bt.psa.v4.BackupV34.MfpData.DeviceManagement.CBackupDeviceManagementInfo()
            End If

            With dest
            End With

            Return dest
        End Function
    End Class
End Namespace
