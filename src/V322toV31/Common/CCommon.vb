Imports V322 = DRADEVIO.bt.psa.v4.DataObjectV322
Imports V31 = DRADEVIO.bt.psa.v3.DataObjectV31

Namespace V322toV31.Common
''' <summary>
''' Holds no instance state, and its conversion function is Shared, so callers use it without
''' creating a CCommon.
''' </summary>
Public Class CCommon
    ''' <summary>
    ''' Maps each edit flag to the V31 member of the same name. Any other value matches no Case and
    ''' returns the V31 enum's default zero value.
    ''' </summary>
    Public Shared Function GetEditFlag(ByVal objEditFlag As V322.Device.Common.CEnumDefine.EEditFlag) As V31.Device.Common.CEnumDefine.EEditFlag

        ' Each Case compares the underlying enum value, so the result goes by member name, not by
        ' number; a V322 Update lands on the Update Case and returns V31 Update even if the two
        ' enums number it differently.
        Select Case objEditFlag

            Case V322.Device.Common.CEnumDefine.EEditFlag.None
                Return V31.Device.Common.CEnumDefine.EEditFlag.None

            Case V322.Device.Common.CEnumDefine.EEditFlag.Add
                Return V31.Device.Common.CEnumDefine.EEditFlag.Add

            Case V322.Device.Common.CEnumDefine.EEditFlag.Update
                Return V31.Device.Common.CEnumDefine.EEditFlag.Update

            Case V322.Device.Common.CEnumDefine.EEditFlag.Delete
                Return V31.Device.Common.CEnumDefine.EEditFlag.Delete

            Case V322.Device.Common.CEnumDefine.EEditFlag.NoUpdate
                Return V31.Device.Common.CEnumDefine.EEditFlag.NoUpdate

            Case V322.Device.Common.CEnumDefine.EEditFlag.Copy
                Return V31.Device.Common.CEnumDefine.EEditFlag.Copy

            Case V322.Device.Common.CEnumDefine.EEditFlag.Move
                Return V31.Device.Common.CEnumDefine.EEditFlag.Move

            ' A V322 member added later needs its own Case here, or it converts to the V31 zero
            ' value without any error.
            Case V322.Device.Common.CEnumDefine.EEditFlag.Insert
                Return V31.Device.Common.CEnumDefine.EEditFlag.Insert
        End Select

    End Function

End Class
End Namespace
