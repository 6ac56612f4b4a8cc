Imports DRADEVIO.bt.psa.v4.DataObjectV34
Imports DRADEVIO.bt.psa.v2.DataObject.Device.Common

Namespace V20toV34.Common
    ''' <summary>
    ''' Holds helpers shared by the V20-to-V34 converters in this namespace.
    ''' </summary>
    Public Class CCommon
        ''' <summary>
        ''' Get editflag from the version 2
        ''' </summary>
        ''' <param name="objEditFlag"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetEditFlag(ByVal objEditFlag As DRADEVIO.bt.psa.v2.DataObject.Device.Common.CEnumDefine.EEditFlag) _
        As DRADEVIO.bt.psa.v4.DataObjectV34.Device.Common.CEnumDefine.EEditFlag
            ' Each case matches a v2 member and returns the v4 member of the same name, so values
            ' are converted by name, not by underlying number. The unqualified CEnumDefine in the
            ' Case lines is the v2 enum brought in by the imports, while Device.Common.CEnumDefine
            ' is the v4 one.
            Select Case objEditFlag
                Case CEnumDefine.EEditFlag.None
                    Return Device.Common.CEnumDefine.EEditFlag.None
                Case CEnumDefine.EEditFlag.Add
                    Return Device.Common.CEnumDefine.EEditFlag.Add
                Case CEnumDefine.EEditFlag.Replace
                    Return Device.Common.CEnumDefine.EEditFlag.Replace
                Case CEnumDefine.EEditFlag.Remove
                    Return Device.Common.CEnumDefine.EEditFlag.Remove
                Case CEnumDefine.EEditFlag.Import
                    Return Device.Common.CEnumDefine.EEditFlag.Import
                Case CEnumDefine.EEditFlag.Export
                    Return Device.Common.CEnumDefine.EEditFlag.Export
                Case CEnumDefine.EEditFlag.Test
                    ' A value not listed here, such as an undefined number cast to the v2 enum,
                    ' leaves the Select without a Return, so the function yields the v4 enum's
                    ' default zero value.
                    Return Device.Common.CEnumDefine.EEditFlag.Test
            End Select
        End Function
    End Class
End Namespace
