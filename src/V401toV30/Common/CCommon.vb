' Maps the v4.01 edit-state enum onto the v3.0 one value by value, so converted records keep their
' normal, edit, add, update, delete and sync markers.
Namespace V401toV30.Common
    Public Class CCommon

#Region "Shared Functions"

        ''' <summary>
        ''' EEditFlag変換
        ''' </summary>
        ''' <param name="objEditFlag">変換元オブジェクト</param>
        ''' <returns>変換後オブジェクト</returns>
        Public Shared Function GetEditFlag(ByVal objEditFlag As DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag) _
                        As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag
            ' Declared without an initializer, so any v4.01 value not listed below leaves it at
            ' its default, the v3.0 enum's zero value, and that value is what gets returned.
            Dim retEditFlag As DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag
            Select Case objEditFlag
                Case DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Edit
                    retEditFlag = DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Edit
                Case DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Normal
                    ' The only renamed case: v4.01 Normal becomes v3.0 [Nothing], which is
                    ' bracketed because Nothing is a Visual Basic keyword.
                    retEditFlag = DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.[Nothing]
                Case DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Add
                    retEditFlag = DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Add
                Case DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Update
                    retEditFlag = DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Update
                Case DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.Delete
                    retEditFlag = DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.Delete
                ' SyncAdd and SyncDelete map one to one, as Edit, Add, Update and Delete do.
                Case DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.SyncAdd
                    retEditFlag = DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.SyncAdd
                Case DRADEVIO.bt.psa.v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.SyncDelete
                    retEditFlag = DRADEVIO.bt.psa.v3.DataObjectV30.Device.Common.CEnumDefine.EEditFlag.SyncDelete
            End Select
            Return retEditFlag
        End Function

#End Region

    End Class
End Namespace
