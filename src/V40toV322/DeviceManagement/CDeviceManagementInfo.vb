' Returns a V322 backup device-management object without reading any data from the V40 source. It
' only creates the destination when the caller passes none, so callers get either their own
' instance unchanged or a new one with the V322 type's initial values.
Imports V32 = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common
Imports B32 = DRADEVIO.bt.psa.v4.BackupV322.MfpData.DeviceManagement
Imports B40 = DRADEVIO.bt.psa.v4.BackupV40.MfpData.DeviceManagement
Imports V40 = DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common
Imports V34 = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common

Imports V401 = DRADEVIO.bt.psa.v4.DataObjectV40.Device.Common.CEnumDefine
Imports V322 = DRADEVIO.bt.psa.v4.DataObjectV322.Device.Common.CEnumDefine

Namespace V40toV322.DeviceManagement

    ''' <summary>
    ''' 装置管理情報変換クラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CDeviceManagementInfo

        ''' <summary>
        ''' 装置管理情報の管理情報を変換する
        ''' </summary>
        ''' <param name="source">変換元</param>
        ''' <param name="dest">変換先</param>
        ''' <returns>変換後の装置管理情報</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As B40.CBackupDeviceManagementInfo, _
                                           ByRef dest As B32.CBackupDeviceManagementInfo) As B32.CBackupDeviceManagementInfo

            ' dest is ByRef, so a newly created instance reaches the caller both through its
            ' variable and through the return value.
            If dest Is Nothing Then
                dest = New B32.CBackupDeviceManagementInfo
            End If

            '3.2.2 に変換するデータがないため初期値を設定して終了
            With dest
            End With

            Return dest
        End Function
    End Class

End Namespace
