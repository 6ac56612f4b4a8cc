Option Strict On
Option Explicit On

Namespace V30toV32.DeviceManagement
''' <summary>
''' 装置設定情報のオブジェクトを変換（管理機能）
''' </summary>
''' <remarks></remarks>
Public Class CDeviceManagementInfo

    ''' <summary>
    ''' sourceオブジェクトの 装置設定情報オブジェクトをdestオブジェクトの装置設定情報オブジェクトに変換する
    ''' </summary>
    ''' <param name="source"></param>
    ''' <param name="dest"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertItem(ByVal source As DRADEVIO.bt.psa.v3.BackupV30.MfpData.DeviceManagement.CBackupDeviceManagementInfo, _
                                        ByRef dest As DRADEVIO.bt.psa.v3.BackupV32.MfpData.DeviceManagement.CBackupDeviceManagementInfo) _
                                        As DRADEVIO.bt.psa.v3.BackupV32.MfpData.DeviceManagement.CBackupDeviceManagementInfo

        'インスタンスを生成（必要な場合）
        If dest Is Nothing Then dest = New DRADEVIO.bt.psa.v3.BackupV32.MfpData.DeviceManagement.CBackupDeviceManagementInfo

        'データ変換
        With dest
        End With

        'データセット
        Return dest
    End Function

End Class
End Namespace
