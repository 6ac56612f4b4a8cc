' Supplies the V40 backup device-management object for a conversion, creating one when dest is
' Nothing; no field of source is read, so dest comes back as passed or freshly constructed.
Namespace V30toV40.DeviceManagement
	Public Class CDeviceManagementInfo

		Public Shared Function ConvertItem _
		( _
			ByVal source As DRADEVIO.bt.psa.v3.BackupV30.MfpData.DeviceManagement.CBackupDeviceManagementInfo, _
			ByRef dest As DRADEVIO.bt.psa.v4.BackupV40.MfpData.DeviceManagement.CBackupDeviceManagementInfo _
		) As DRADEVIO.bt.psa.v4.BackupV40.MfpData.DeviceManagement.CBackupDeviceManagementInfo
			If dest Is Nothing Then
				dest = New DRADEVIO.bt.psa.v4.BackupV40.MfpData.DeviceManagement.CBackupDeviceManagementInfo
			End If
			With dest
			End With

			Return dest

		End Function

	End Class

End Namespace
