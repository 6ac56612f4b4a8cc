' Translates an edit flag from the V32 enumeration to the V30 one, matching members by name.
Imports System
Imports DRADEVIO.bt.psa.v3

Namespace V32toV30.Common
    ''' --+---------++---------------------------------------------------------++-------------
    ''' <summary>
    '''    デバイス設定値コンバートクラス
    ''' </summary>
    ''' --+---------++---------------------------------------------------------++-------------
    Public Class CCommon

        ''' --+---------------------++----------------------
        ''' <summary>
        '''     編集フラグ設定
        ''' </summary>
        ''' <param name="objEditFlag">
        '''   編集フラグ（V32）
        ''' </param>
        ''' <returns>
        '''   編集フラグ（V30）
        ''' </returns>
        ''' --+---------------------++----------------------
        Public Shared Function GetEditFlag(ByVal objEditFlag As DataObjectV32.Device.Common.CEnumDefine.EEditFlag) As DataObjectV30.Device.Common.CEnumDefine.EEditFlag

            ' This stays unassigned until a Case matches. A V32 value outside the nine listed
            ' members, such as an integer cast to the enum that names no member, matches no Case,
            ' and the function then returns the V30 enum's zero value.
            Dim _value As DataObjectV30.Device.Common.CEnumDefine.EEditFlag

            ' The mapping goes by member name, not by number, so the result holds even if the two
            ' enumerations give different underlying values. A member added to either version
            ' needs a matching Case here, or its values fall through to the zero value.
            Select Case objEditFlag
                Case DataObjectV32.Device.Common.CEnumDefine.EEditFlag.NONE
                    _value = DataObjectV30.Device.Common.CEnumDefine.EEditFlag.NONE
                Case DataObjectV32.Device.Common.CEnumDefine.EEditFlag.EDIT
                    _value = DataObjectV30.Device.Common.CEnumDefine.EEditFlag.EDIT
                Case DataObjectV32.Device.Common.CEnumDefine.EEditFlag.HIDDEN
                    _value = DataObjectV30.Device.Common.CEnumDefine.EEditFlag.HIDDEN
                Case DataObjectV32.Device.Common.CEnumDefine.EEditFlag.ADD
                    _value = DataObjectV30.Device.Common.CEnumDefine.EEditFlag.ADD
                Case DataObjectV32.Device.Common.CEnumDefine.EEditFlag.DEL
                    _value = DataObjectV30.Device.Common.CEnumDefine.EEditFlag.DEL
                Case DataObjectV32.Device.Common.CEnumDefine.EEditFlag.REPLACE
                    _value = DataObjectV30.Device.Common.CEnumDefine.EEditFlag.REPLACE
                Case DataObjectV32.Device.Common.CEnumDefine.EEditFlag.READ_ONLY
                    _value = DataObjectV30.Device.Common.CEnumDefine.EEditFlag.READ_ONLY
                Case DataObjectV32.Device.Common.CEnumDefine.EEditFlag.INVISIBLE
                    _value = DataObjectV30.Device.Common.CEnumDefine.EEditFlag.INVISIBLE
                Case DataObjectV32.Device.Common.CEnumDefine.EEditFlag.INVALID
                    _value = DataObjectV30.Device.Common.CEnumDefine.EEditFlag.INVALID
            End Select

            Return _value

        End Function

    End Class
End Namespace
