' Translates a V32 edit-flag enum value into the V31 edit-flag member with the same name.
Option Strict On
Option Explicit On
Imports DRADEVIO.bt.psa.v3
Imports DRADEVIO.bt.psa.v3.DataObjectV31.Device.Common
Namespace V32toV31.Common
    Public Class CCommon

        ''' <summary>
        ''' Unqualified CEnumDefine resolves to the V31 type through the Imports above. Each of the
        ''' seven listed members maps to its same-named V31 member. Any other value leaves the
        ''' Select without a Return, so the function yields the enum's default value, which is zero.
        ''' </summary>
        Public Shared Function GetEditFlag(ByVal objEditFlag As DataObjectV32.Device.Common.CEnumDefine.EEditFlag) As CEnumDefine.EEditFlag
            Select Case objEditFlag
                Case DataObjectV32.Device.Common.CEnumDefine.EEditFlag.CHANGE_NEED
                    Return CEnumDefine.EEditFlag.CHANGE_NEED
                Case DataObjectV32.Device.Common.CEnumDefine.EEditFlag.CREATEALL_NEED
                    Return CEnumDefine.EEditFlag.CREATEALL_NEED
                Case DataObjectV32.Device.Common.CEnumDefine.EEditFlag.INVALID
                    Return CEnumDefine.EEditFlag.INVALID
                Case DataObjectV32.Device.Common.CEnumDefine.EEditFlag.USERAUTH_AUTHTYPE_ACTIVEDIRECTORY
                    Return CEnumDefine.EEditFlag.USERAUTH_AUTHTYPE_ACTIVEDIRECTORY
                Case DataObjectV32.Device.Common.CEnumDefine.EEditFlag.MEMORY_RELEASE_NEED
                    Return CEnumDefine.EEditFlag.MEMORY_RELEASE_NEED
                Case DataObjectV32.Device.Common.CEnumDefine.EEditFlag.FORMAT_NEED
                    Return CEnumDefine.EEditFlag.FORMAT_NEED
                Case DataObjectV32.Device.Common.CEnumDefine.EEditFlag.UPDATE_NEED
                    Return CEnumDefine.EEditFlag.UPDATE_NEED
            End Select
        End Function
    End Class
End Namespace
