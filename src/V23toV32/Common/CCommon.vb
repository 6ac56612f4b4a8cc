' Shared helpers for the V23 to V32 conversion: mapping edit flags between the two versions'
' enums, and reading a stored text value as a Boolean.
Imports tempData = DRADEVIO.bt.psa.v2.DataObjectV23.Device.Common.CEnumDefine
Imports tempAfterData = DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common.CEnumDefine
Imports v2 = DRADEVIO.bt.psa.v2.DataObjectV23.Device.Common
Imports v3 = DRADEVIO.bt.psa.v3.DataObjectV32.Device.Common

Namespace V23toV32.Common
Public Class CCommon

    ''' <summary>
    ''' V23→V32
    ''' </summary>
    ''' <param name="objEditFlag"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetEditFlag(ByVal objEditFlag As tempData.EEditFlag) As tempAfterData.EEditFlag
        ' Each V23 flag maps to the V32 member of the same name; a value matching no case reaches
        ' End Function and returns the enum's default.
        Select Case objEditFlag
            Case tempData.EEditFlag.[New]
                Return tempAfterData.EEditFlag.[New]
            Case tempData.EEditFlag.[Nothing]
                Return tempAfterData.EEditFlag.[Nothing]
            Case tempData.EEditFlag.Modified
                Return tempAfterData.EEditFlag.Modified
            Case tempData.EEditFlag.NewModified
                Return tempAfterData.EEditFlag.NewModified
            Case tempData.EEditFlag.Deleted
                Return tempAfterData.EEditFlag.Deleted
            Case tempData.EEditFlag.NewDeleted
                Return tempAfterData.EEditFlag.NewDeleted
            Case tempData.EEditFlag.ModifiedDeleted
                Return tempAfterData.EEditFlag.ModifiedDeleted
        End Select
    End Function


    ''' <summary>xmlでBooleanが空値で保存されていたときの対策用</summary>
    ''' <param name="strParam"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ChengeBoolean(ByVal strParam As String) As Boolean
        ' A Nothing string also equals "" in VB, so it gives False too.
        If strParam = "" Then Return False
        ' Other text uses VB conversion: "true" in any case, or "5", gives True; "0" gives False;
        ' unparsable text throws InvalidCastException.
        Return CType(strParam, Boolean)
    End Function
End Class
End Namespace
