' Converts V322 backup device-management information to the V401 form. ConvertItem takes the
' destination ByRef, creates it when it is Nothing so the caller's variable receives the new
' object too, and returns that same object.
Namespace V322toV401.DeviceManagement

    Public Class CDeviceManagementInfo


        ''' <summary>
        ''' CDeviceManagementInfoコンバーター
        ''' </summary>
        ''' <param name="source">変換前オブジェクト</param>
        ''' <param name="dest">変換後オブジェクト</param>
        ''' <returns>変換後オブジェクト</returns>
        ''' <remarks></remarks>
        Public Shared Function ConvertItem(ByVal source As BackupV322.MfpData.DeviceManagement.CBackupDeviceManagementInfo, ByRef dest As BackupV401.MfpData.DeviceManagement.CBackupDeviceManagementInfo) _
                                                                As BackupV401.MfpData.DeviceManagement.CBackupDeviceManagementInfo
            '##################################################
            ' データ作成
            ' 変換後オブジェクトがなければ、作成する
            '##################################################
            If dest Is Nothing Then
                dest = New BackupV401.MfpData.DeviceManagement.CBackupDeviceManagementInfo()
            End If

            '################ 変換処理 ######################
            With source
                ' This block assigns no fields, so a newly created result holds only its
                ' constructor state and a supplied one comes back unchanged.
                With dest
                End With
            End With

            Return dest

        End Function 'ConvertItem

    End Class

End Namespace
