Imports DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine
Namespace V20toV32.Common
    ''' <summary>
    '''   CEnumDefineクラスの相互変換を行います
    ''' </summary>
    Public Class CCommon
        ''' ----------------------------------------------------------------------------------------------
        ''' <summary>
        ''' EEditFlagの変換を行う為に、定義されている値を返す
        ''' </summary>
        ''' <returns>
        ''' 定義されている値を返す
        ''' </returns>
        Public Shared Function GetEditFlag(ByVal objEditFlag As DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine.EEditFlag) As EEditFlag
            Try
                ' Each v2.0 flag maps to the v3.2 member of the same name; an input outside these
                ' seven cases falls past End Select and the function returns the v3.2 enum's
                ' default, zero, instead of raising an error.
                Select Case objEditFlag
                ' Example: passing the v2.0 New returns the v3.2 New, so record state survives
                ' conversion.
                Case DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine.EEditFlag.[New]
                    Return EEditFlag.[New]
                Case DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine.EEditFlag.[Nothing]
                    Return EEditFlag.[Nothing]
                Case DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine.EEditFlag.Modified
                    Return EEditFlag.Modified
                Case DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine.EEditFlag.NewModified
                    Return EEditFlag.NewModified
                Case DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine.EEditFlag.Deleted
                    Return EEditFlag.Deleted
                ' Combined states such as NewDeleted map to the matching combined member directly
                ' rather than being split into New and Deleted.
                Case DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine.EEditFlag.NewDeleted
                    Return EEditFlag.NewDeleted
                Case DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine.EEditFlag.ModifiedDeleted
                    ' This is the last mapped member; adding a flag to the v2.0 enum needs a new
                    ' case here.
                    Return EEditFlag.ModifiedDeleted
                End Select
            Catch ex As Exception
                ' A bare Throw rethrows with the original stack trace.
                Throw
            End Try
        End Function
    End Class
End Namespace
