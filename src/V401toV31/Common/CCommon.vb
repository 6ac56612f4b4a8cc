' Maps each edit-flag value of the v4 enumeration to the member with the same name in the v3
' enumeration.
Option Strict On
Option Explicit On
Option Infer On


#Region "NameSpace"


Namespace V401toV31.Common


    '''=============================================================================
    ''' <summary>
    ''' CCommon
    ''' </summary>
    ''' <remarks></remarks>
    Public Class CCommon


#Region "Method"

        ''' <summary>
        ''' Get EditFlag
        ''' </summary>
        ''' <param name="objEditFlag">CEnumDefine.EEditFlag(v04.00.01)</param>
        ''' <returns>CEnumDefine.EEditFlag(v03.01)</returns>
        ''' <remarks></remarks>
        Public Shared Function GetEditFlag(ByVal objEditFlag As v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag) As v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag


            ' Matching is by member name through the seven cases, not by numeric value, so the
            ' mapping holds even if the two enums number their members differently. A value not
            ' listed here matches no case and leaves the implicit return variable unassigned. Such
            ' a value could be a member present only in v4 or an undefined integer. The function
            ' then returns the v3 enum's zero value.
            Select Case objEditFlag
                Case v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.EDIT_ADD
                    GetEditFlag = v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.EDIT_ADD
                Case v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.EDIT_DELETE
                    GetEditFlag = v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.EDIT_DELETE
                Case v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.EDIT_DISP
                    GetEditFlag = v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.EDIT_DISP
                Case v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.EDIT_EDIT
                    GetEditFlag = v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.EDIT_EDIT
                Case v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.EDIT_NONE
                    GetEditFlag = v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.EDIT_NONE
                Case v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.EDIT_NONE_DISP
                    GetEditFlag = v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.EDIT_NONE_DISP
                Case v4.DataObjectV401.Device.Common.CEnumDefine.EEditFlag.EDIT_PINOK_DISP
                    GetEditFlag = v3.DataObjectV31.Device.Common.CEnumDefine.EEditFlag.EDIT_PINOK_DISP
            End Select

        End Function
#End Region


    End Class
End Namespace


#End Region
