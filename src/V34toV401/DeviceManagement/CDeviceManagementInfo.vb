' Returns a V401 backup device-management info object. ConvertItem passes back the dest it was
' given, or a newly created one when dest is Nothing.
Imports DRADEVIO.bt.psa.v4

' --------------------------------------------------------------------------------------------
''' <summary>CDeviceManagementInfo</summary>
''' <remarks>V34からV401に変換を行うクラス</remarks>
' --------------------------------------------------------------------------------------------
Namespace V34toV401.DeviceManagement
Public Class CDeviceManagementInfo
    ' ----------------------------------------------------------------------------------------
    ''' <summary>ConvertItem</summary>
    ''' <param name="source">変換元となるModelInterface項目のオブジェクト</param>
    ''' <param name="dest">変換先となるModelInterface項目のオブジェクト</param>
    ''' <returns>V401に変換後のＭｏｄｅｌＩｎｔｅｒｆａｃｅ項目</returns>
    ''' <remarks>V34のModelInterface項目をV401のModelInterface項目に変換</remarks>
    Public Shared Function ConvertItem(ByVal source As BackupV34.MfpData.DeviceManagement.CBackupDeviceManagementInfo, ByRef dest As BackupV401.MfpData.DeviceManagement.CBackupDeviceManagementInfo) As BackupV401.MfpData.DeviceManagement.CBackupDeviceManagementInfo
        ' dest is ByRef, so a newly created object is also written back into the caller's
        ' variable, as well as being returned.
        If dest Is Nothing Then
            dest = New BackupV401.MfpData.DeviceManagement.CBackupDeviceManagementInfo()
        End If

        With dest

        End With

        Return dest
    End Function

End Class
End Namespace
