' Returns a V34 device-management backup object, creating one when the caller passes none. No
' values are read from the V322 source, so the result keeps whatever the V34 object already held
' or its defaults.
Option Explicit On 
Option Strict On

Imports DRADEVIO.bt.psa.v4.DataConvertV401.UnityToUnity.V322toV34.Common.CCommon
Imports V322 = DRADEVIO.bt.psa.v4.BackupV322
Imports V34 = DRADEVIO.bt.psa.v4.BackupV34

Namespace V322toV34.DeviceManagement

Public Class CDeviceManagementInfo

    Public Shared Function ConvertItem(ByVal source As V322.MfpData.DeviceManagement.CBackupDeviceManagementInfo, _
                                       ByRef dest As V34.MfpData.DeviceManagement.CBackupDeviceManagementInfo) As V34.MfpData.DeviceManagement.CBackupDeviceManagementInfo
        ' dest is ByRef, so a newly created object also reaches the caller through the argument.
        If dest Is Nothing Then
            dest = New V34.MfpData.DeviceManagement.CBackupDeviceManagementInfo
        End If

        With dest

        End With

        ConvertItem = dest
    End Function

End Class

End Namespace
